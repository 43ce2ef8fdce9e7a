' Brings the index database schema up to the current version one step at a time, keyed on the
' IndexDatabaseVersion value in the Database_Setting row whose ID is 1. Check_Index_For_Update
' reads that row into the form-level rstDatabaseSettings and picks a Case by version. Each Case
' runs its DDL through its own ADODB connection, writes a later version number back, and then
' either exits or jumps to TryAgainPoint to handle the next version in the same call. The oldest
' step, 13835, also moves per-user settings out of Users into two new tables, renames the spare
' Extra columns, logs in again and closes the main interface form. Any failure not suppressed by
' On Error Resume Next lands in one handler, which names the last strCheckpoint tag.
Imports System.Runtime.InteropServices
Imports System.Net
Imports System.Net.Mail
Imports System.IO
Imports System.Xml.Serialization
Imports System.ComponentModel

Imports Microsoft.VisualBasic.FileIO.FileSystem

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Whole Program Startup and Shutdown"

    ''' <summary>
    ''' The result stays False until some step writes a new version, and is then True for the rest
    ''' of the call. It stays False when the first version read falls into Case Else, when the 13858
    ''' step fails its ALTER on the first pass, or when the handler fires before any version is
    ''' written. Cases 13835 to 13853 exit after one step, so a database several steps behind needs
    ''' several calls. For example, version 13854 passes through 13855, 13856, 13857 and 13858 in
    ''' one call, reaches 13859, hits Case Else and leaves through EndPoint returning True.
    ''' </summary>
    Private Function Check_Index_For_Update() As Boolean

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''
        '' This routine checks for a Current Database Index Version AND updates the Database to the current version AND
        '' checks for new users defined on ACT
        ''
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        Dim strCheckpoint As String
        ' cnIndexDatabase carries only the DDL statements and is opened and closed inside each
        ' Case. The recordsets in this function are opened through Open_Records and are not bound
        ' to this connection here.
        Dim cnIndexDatabase As New ADODB.Connection, strConnection As String, strSQL As String = ""
        ' Indexes the drop-list arrays. Each array is zero-based and the loops run from 0 to
        ' UBound, so every listed column name is tried once.
        Dim lngCounter As Long

        ' The same string is reused for every Open in every Case, so all DDL targets the file at
        ' MainSyncDBPath through MainDataProvider.
        strConnection = "Provider=" & MainDataProvider & ";Data Source=" & MainSyncDBPath & ";Persist Security Info=False"

TryAgainPoint:
        ' Re-armed on every pass through TryAgainPoint, so a Resume Next left active by the
        ' previous Case does not carry into the next one. Any error not covered by Resume Next
        ' jumps to the handler, which reports the current strCheckpoint tag.
        On Error GoTo TryAgainPointError

        ' A new recordset object on every pass, because the pass before closed the old one with
        ' Close_Records. Reopening it is what lets the next pass read the version that the
        ' previous step just wrote.
        rstDatabaseSettings = New ADODB.Recordset
        ' strCheckpoint names the last step reached, and the error handler shows it. Keep each tag set
        ' before the statements it labels.
        strCheckpoint = "CIFU-001"

        ' Asks only for the row with ID 1. With adUseClient the cursor is client-side, so
        ' RecordCount on the next line is a real count rather than -1.
        Open_Records("Select * from Database_Setting Where ((ID) = 1);", ADODB.CursorLocationEnum.adUseClient, "Browse File OK: 2", rstDatabaseSettings)
        ' With no matching row, the Fields read in the Select Case fails on the empty recordset
        ' and goes to the handler, which reports CIFU-001 and returns with no step run.
        If rstDatabaseSettings.RecordCount > 0 Then rstDatabaseSettings.MoveFirst()

        ' Each Case holds the upgrade step for the version it names. A value below 13835, 13836,
        ' 13837, or 13859 and above all fall to Case Else, which ends the call without changing
        ' anything.
        Select Case rstDatabaseSettings.Fields("IndexDatabaseVersion").Value
            Case 13835
                strCheckpoint = "CIFU-003"
                ' Unlike the later Cases, this path runs its first DDL under the error handler.
                ' Any failure from CIFU-003 to CIFU-012 therefore stops the upgrade, reports the
                ' tag and leaves IndexDatabaseVersion at 13835.
                cnIndexDatabase.Open(strConnection)

                strCheckpoint = "CIFU-004"
                ' The column names here must match the Users column names read in the first copy
                ' loop below, because that loop addresses both recordsets by the same field names.
                ' SyncContactAddNewPrivacySettings is the exception and is filled from iExtra1
                ' instead.
                strSQL = "CREATE TABLE User_Sync_Settings (User_IndexID INT, SyncDominantDatabase INT, SyncContacts BIT, SyncDominantContactsDatabase INT, SyncAddNewOutlookContactsToAct BIT, SynUpdateACTContactsFromOutlook BIT, SyncContactsUpdateOutlookFromACT BIT, SyncRemoveActContactWhenRemovedInOutlook BIT, SyncRemoveOutlookContactWhenRemovedInACT BIT, SyncAddNewACTContactToOutlook BIT, SyncContactsMerge BIT, SyncNewContactSetFieldValue BIT, SyncNewContactSetFieldValue_Field VARCHAR(255) WITH COMPRESSION, SyncNewContactSetFieldValue_Value VARCHAR(255) WITH COMPRESSION, SyncNewContactSetGroup BIT, SyncNewContactSetGroup_Name VARCHAR(255) WITH COMPRESSION, SyncNewContactSetGroup_ID VARCHAR(255) WITH COMPRESSION, SyncAddNewOutlookActivitiesToACT BIT, SyncAddNewActivityContactIfNotFound BIT, ContactsSyncCounter INT, SyncContactAddNewPrivacySettings INT)"
                cnIndexDatabase.Execute(strSQL)

                strCheckpoint = "CIFU-005"
                ' The calendar group is added by ALTER onto the table just created. It mirrors the
                ' Users calendar columns that the copy loop reads and that the CIFU-014 drop list
                ' later removes from Users.
                strSQL = "ALTER TABLE User_Sync_Settings ADD SyncCalendar BIT, SyncCalendarDominantDatabase INT, SynUpdateACTActivitiesFromOutlook BIT, SyncCalendarUpdateOutlookFromACT BIT, SyncRemoveACTActivitiesWhenDelInOutlook BIT, SyncRemoveOutlookActivitiesWhenDeletedInACT BIT, SyncAddNewACTActivityToOutlook BIT, SyncActivitiesIndependentAction INT,SyncActivitiesIndependentContact_Name VARCHAR(255) WITH COMPRESSION, SyncActivitiesIndependentContact_ID VARCHAR(255) WITH COMPRESSION, CalendarSyncCounter INT, SyncCalendarAddNewPrivacySettings INT"
                cnIndexDatabase.Execute(strSQL)

                strCheckpoint = "CIFU-006"
                ' The tasks group follows the same pattern. Its privacy column is filled from
                ' iExtra3 rather than from a Users column of the same name.
                strSQL = "ALTER TABLE User_Sync_Settings ADD SyncTasks BIT, SyncTasksDominantDatabase INT, SyncTasksUpdateACTFromOutlook BIT, SyncAddNewTaskContactIfNotFound BIT, SyncTasksUpdateOutlookFromACT BIT, SyncTasksRemoveInACTWhenRemInOutlook BIT, SyncTasksRemoveInOutlookWhenRemInACT BIT,  SyncTasksAddNewACTTaskToOutlook BIT, SyncTasksAddFromOutlook BIT, TasksSyncCounter INT, SyncTasksAddNewPrivacySettings INT"
                cnIndexDatabase.Execute(strSQL)

                strCheckpoint = "CIFU-007"
                ' Adds the two updater dates that are copied from Users, plus three creation-limit
                ' columns that the copy loop leaves empty for new rows.
                strSQL = "ALTER TABLE User_Sync_Settings ADD Intelligent_Updater_Contact_Last_Update DATETIME, Intelligent_Updater_Calendar_Last_Update DATETIME, ContactCreationLimitedName VARCHAR(255) WITH COMPRESSION, ContactCreationLimitedType INT, ContactCreationLimitedID CHAR(36)"
                cnIndexDatabase.Execute(strSQL)

                strCheckpoint = "CIFU-008"
                ' The copy loop sets the Index property to the name idxUser_IndexID before it
                ' calls Seek, so renaming the index here breaks that loop. WITH PRIMARY makes
                ' User_IndexID the primary key, so each user ID can hold only one settings row.
                strSQL = "CREATE INDEX idxUser_IndexID ON User_Sync_Settings (User_IndexID) WITH PRIMARY"
                cnIndexDatabase.Execute(strSQL)

                strCheckpoint = "CIFU-009"
                ' The body-text settings get their own table, keyed by the same User_IndexID. The
                ' second copy loop fills it from the Users columns that share its column names.
                strSQL = "CREATE TABLE User_Body_Text_Settings (User_IndexID  INT, bolNotesHistoryToBodyText BIT, bolNotesHistoryAddOwnerName BIT, iMaxSizeOfBodyText INT, bolContactBodyTextEnable BIT, bolContactBodyTextSecondary BIT, bolContactBodyTextSales BIT, bolContactBodyTextNotes BIT, bolContactBodyTextHistory BIT,  bolContactBodyTextFieldsList BIT, txtContactsCustomFieldsText LONGTEXT, bolContactBodyTextAddOwner BIT, bolContactBodyTextDataFilter BIT, dContactBodyTextDateFilter DATETIME, iContactBodyTextMax INT, NotesDateFilter BIT, NotesDateFilterDate DATETIME);"
                cnIndexDatabase.Execute(strSQL)

                strCheckpoint = "CIFU-010"
                strSQL = "ALTER TABLE User_Body_Text_Settings  ADD bolActivitiesBodyTextEnable BIT, bolActivitiesBodyTextEnableContactDetails BIT, bolActivitiesBodyTextSecondary BIT, bolActivitiesBodyTextSales BIT, bolActivitiesBodyTextNotes BIT, bolActivitiesBodyTextHistory BIT, bolActivitiesBodyTextFieldsList BIT, txtActivitiesCustomFieldsText LONGTEXT, bolActivitiesBodyTextAddOwner BIT, bolActivitiesBodyTextDateFilter BIT, dActivitiesBodyTextDateFilter DATETIME, iActivitiesBodyTextMax INT, bolDisbleContactDetails BIT, bolDisbleCustomFieldsDetails BIT, bolDisbleSalesOppDetails BIT, bolDisbleNotesHistoryDetails BIT, bolDisbleSecondaryContactDetails BIT, bolBodyTextContactIncludePrivateHistories BIT, bolBodyTextActivitiesIncludePrivateHistories BIT;"
                cnIndexDatabase.Execute(strSQL)

                strCheckpoint = "CIFU-011"
                ' Same index name as on User_Sync_Settings. The second copy loop relies on this
                ' name when it sets Index before Seek.
                strSQL = "CREATE INDEX idxUser_IndexID ON User_Body_Text_Settings (User_IndexID) WITH PRIMARY"
                cnIndexDatabase.Execute(strSQL)

                strCheckpoint = "CIFU-012"
                ' A per-user parsing table. Defaul_Act_Value and Add_As_Note are added to it later
                ' in this Case, after the Users columns have been reworked.
                strSQL = "CREATE TABLE Email_Parsing_Strategy (User_IndexID  INT, strACTFieldName VARCHAR(255) WITH COMPRESSION, strACTFieldID VARCHAR(255) WITH COMPRESSION, strLabel VARCHAR(255) WITH COMPRESSION, strEndLabel VARCHAR(255) WITH COMPRESSION, strStringAction VARCHAR(255) WITH COMPRESSION);"
                cnIndexDatabase.Execute(strSQL)

                strSQL = "CREATE INDEX idxUser_IndexID ON Email_Parsing_Strategy (User_IndexID) WITH PRIMARY"
                cnIndexDatabase.Execute(strSQL)

                ' These statements carry no tag of their own, so an error in them is reported
                ' under CIFU-012.
                strSQL = "ALTER TABLE EmailSettings ADD strParsingSubjectLine CHAR(255) WITH COMPRESSION, iParsingDuplicateAction INT, strParsingTestEmail LONGTEXT"
                cnIndexDatabase.Execute(strSQL)

                strCheckpoint = "CIFU-013"
                ' Columns in Users that nothing below reads. They can go before the copy loops
                ' without losing any value the new tables need.
                Dim arrDeleteList() As String = {"AlternativeDatabase", "AlternativeDatabasePath", "AvatarName", "AvatarACTID", "AvatarEnabled", "MasterUser", "Journal_Database", "Convert_Filename_File",
                                                 "Convert_Filename_Outlook_Match", "Convert_Filename_Remove_Activities_If_Needed", "Convert_Filename_Postprocessing", "Convert_Filename_Only_Remove_A2O_Items",
                                                 "Convert_Lookup_ACT_Field_ID", "Convert_Lookup_ACT_Field_Type", "Convert_Lookup_ACT_Field_Name", "Convert_Lookup_Comparer", "Convert_Lookup_Field_Value",
                                                 "Convert_Lookup_Remove_Contacts_In_Outlook", "Convert_Lookup_Remove_Activities_In_Outlook", "Convert_Lookup_Remove_Only_A2O",
                                                 "Opportunities_To_Tasks_Enabled", "Attachments_Source_Folder", "Attachments_Destination_Folder", "Attachments_Copy_ALL_To_Destination", "bolNotesHistoryEmbedAttachments",
                                                 "Contacts_Number_Base_Date", "Contacts_Existent_Total", "Calendar_Number_Base_Date", "Calendar_Existent_Total", "Tasks_Number_Base_Date", "Tasks_Existent_Total"}

                For lngCounter = 0 To UBound(arrDeleteList)
                    ' This Resume Next stays in force until the handler is set again after this
                    ' loop, so a failed DROP skips to the next statement. The later drop loops set
                    ' Resume Next again, and it stays in force through the login.
                    On Error Resume Next

                    ' The column name is joined straight into the statement. Every name comes from
                    ' the fixed literal list above.
                    strSQL = "ALTER TABLE Users DROP " & arrDeleteList(lngCounter)
                    cnIndexDatabase.Execute(strSQL)
                    ' Clears Err after each drop, so a failed drop leaves no error number behind
                    ' for the next statement or check.
                    Err.Clear()
                Next lngCounter

                ' Back under the handler for the copy phase. From here, a failed open, Seek,
                ' AddNew or Update is reported under the latest tag and leaves the version
                ' unchanged.
                On Error GoTo TryAgainPointError

                strCheckpoint = "CIFU-014"

                ' Closed before the copy, because the copy works through recordsets. It is opened
                ' again just before the Users drops at CIFU-020.
                cnIndexDatabase.Close()

                ''=================================================================================================================
                '' Next we will check the torvolio Sync Index Database to make sure there aren't any missing users
                ''=================================================================================================================

                Dim rstIndexDatabase As New ADODB.Recordset, rstIndexSettings As New ADODB.Recordset

                ' Users is opened client-side so it can be walked a second time after a MoveFirst.
                ' User_Sync_Settings is opened server-side because ADO allows Index and Seek only
                ' on a server-side cursor.
                Open_Records("Users", ADODB.CursorLocationEnum.adUseClient, "Check Index for Update 1", rstIndexDatabase)
                Open_Records("User_Sync_Settings", ADODB.CursorLocationEnum.adUseServer, "Check Index for Update 2", rstIndexSettings)

                rstIndexSettings.Index = "idxUser_IndexID"

                strCheckpoint = "CIFU-015"

                ' Visits every Users row once. A user whose ID already has a settings row is left
                ' as it is, so the loop only adds rows for users that have none.
                Do Until rstIndexDatabase.EOF

                    ' Seek looks for an exact match on the idxUser_IndexID key. When no row has
                    ' this ID, the recordset is left at EOF, and the next test reads that as a
                    ' user that still needs a row.
                    rstIndexSettings.Seek(rstIndexDatabase.Fields("ID").Value)

                    strCheckpoint = "CIFU-016"


                    If rstIndexSettings.EOF = True Then

                        ' If the User does not exist in User_Sync_Settings then this is a new user and we need to add them in at this time.

                        rstIndexSettings.AddNew()
                        ' A value that cannot be written, such as an empty iExtra in a number column, is
                        ' skipped; a failed open, Seek or Update reaches the handler before any column drop.
                        On Error Resume Next
                        ' The copy has to finish before the drop loops from CIFU-020 on remove
                        ' these same columns from Users. If the drops came first, the copy would
                        ' have nothing left to read.
                        rstIndexSettings.Fields("User_IndexID").Value = rstIndexDatabase.Fields("ID").Value

                        rstIndexSettings.Fields("SyncDominantDatabase").Value = rstIndexDatabase.Fields("SyncDominantDatabase").Value

                        rstIndexSettings.Fields("SyncContacts").Value = rstIndexDatabase.Fields("SyncContacts").Value
                        rstIndexSettings.Fields("SyncDominantContactsDatabase").Value = rstIndexDatabase.Fields("SyncDominantContactsDatabase").Value
                        rstIndexSettings.Fields("SyncAddNewOutlookContactsToAct").Value = rstIndexDatabase.Fields("SyncAddNewOutlookContactsToAct").Value
                        rstIndexSettings.Fields("SynUpdateACTContactsFromOutlook").Value = rstIndexDatabase.Fields("SynUpdateACTContactsFromOutlook").Value
                        rstIndexSettings.Fields("SyncContactsUpdateOutlookFromACT").Value = rstIndexDatabase.Fields("SyncContactsUpdateOutlookFromACT").Value
                        rstIndexSettings.Fields("SyncRemoveActContactWhenRemovedInOutlook").Value = rstIndexDatabase.Fields("SyncRemoveActContactWhenRemovedInOutlook").Value
                        rstIndexSettings.Fields("SyncRemoveOutlookContactWhenRemovedInACT").Value = rstIndexDatabase.Fields("SyncRemoveOutlookContactWhenRemovedInACT").Value
                        rstIndexSettings.Fields("SyncAddNewACTContactToOutlook").Value = rstIndexDatabase.Fields("SyncAddNewACTContactToOutlook").Value
                        rstIndexSettings.Fields("SyncContactsMerge").Value = rstIndexDatabase.Fields("SyncContactsMerge").Value
                        rstIndexSettings.Fields("SyncNewContactSetFieldValue").Value = rstIndexDatabase.Fields("SyncNewContactSetFieldValue").Value
                        rstIndexSettings.Fields("SyncNewContactSetFieldValue_Field").Value = rstIndexDatabase.Fields("SyncNewContactSetFieldValue_Field").Value
                        rstIndexSettings.Fields("SyncNewContactSetFieldValue_Value").Value = rstIndexDatabase.Fields("SyncNewContactSetFieldValue_Value").Value
                        rstIndexSettings.Fields("SyncNewContactSetGroup").Value = rstIndexDatabase.Fields("SyncNewContactSetGroup").Value
                        rstIndexSettings.Fields("SyncNewContactSetGroup_Name").Value = rstIndexDatabase.Fields("SyncNewContactSetGroup_Name").Value
                        rstIndexSettings.Fields("SyncNewContactSetGroup_ID").Value = rstIndexDatabase.Fields("SyncNewContactSetGroup_ID").Value
                        rstIndexSettings.Fields("SyncAddNewOutlookActivitiesToACT").Value = rstIndexDatabase.Fields("SyncAddNewOutlookActivitiesToACT").Value
                        rstIndexSettings.Fields("SyncAddNewActivityContactIfNotFound").Value = rstIndexDatabase.Fields("SyncAddNewActivityContactIfNotFound").Value
                        rstIndexSettings.Fields("ContactsSyncCounter").Value = rstIndexDatabase.Fields("ContactsSyncCounter").Value
                        ' The privacy setting comes from the spare iExtra1 column and passes
                        ' through Check_For_DBNull_String_With_Value first. The calendar and tasks
                        ' privacy settings do the same with iExtra2 and iExtra3.
                        rstIndexSettings.Fields("SyncContactAddNewPrivacySettings").Value = Check_For_DBNull_String_With_Value(rstIndexDatabase.Fields("iExtra1").Value)

                        rstIndexSettings.Fields("SyncCalendar").Value = rstIndexDatabase.Fields("SyncCalendar").Value
                        rstIndexSettings.Fields("SyncCalendarDominantDatabase").Value = rstIndexDatabase.Fields("SyncCalendarDominantDatabase").Value
                        rstIndexSettings.Fields("SynUpdateACTActivitiesFromOutlook").Value = rstIndexDatabase.Fields("SynUpdateACTActivitiesFromOutlook").Value
                        rstIndexSettings.Fields("SyncCalendarUpdateOutlookFromACT").Value = rstIndexDatabase.Fields("SyncCalendarUpdateOutlookFromACT").Value
                        rstIndexSettings.Fields("SyncRemoveACTActivitiesWhenDelInOutlook").Value = rstIndexDatabase.Fields("SyncRemoveACTActivitiesWhenDelInOutlook").Value
                        rstIndexSettings.Fields("SyncRemoveOutlookActivitiesWhenDeletedInACT").Value = rstIndexDatabase.Fields("SyncRemoveOutlookActivitiesWhenDeletedInACT").Value
                        rstIndexSettings.Fields("SyncAddNewACTActivityToOutlook").Value = rstIndexDatabase.Fields("SyncAddNewACTActivityToOutlook").Value
                        rstIndexSettings.Fields("SyncActivitiesIndependentAction").Value = rstIndexDatabase.Fields("SyncActivitiesIndependentAction").Value
                        rstIndexSettings.Fields("SyncActivitiesIndependentContact_Name").Value = rstIndexDatabase.Fields("SyncActivitiesIndependentContact_Name").Value
                        rstIndexSettings.Fields("SyncActivitiesIndependentContact_ID").Value = rstIndexDatabase.Fields("SyncActivitiesIndependentContact_ID").Value
                        rstIndexSettings.Fields("CalendarSyncCounter").Value = rstIndexDatabase.Fields("CalendarSyncCounter").Value
                        rstIndexSettings.Fields("SyncCalendarAddNewPrivacySettings").Value = Check_For_DBNull_String_With_Value(rstIndexDatabase.Fields("iExtra2").Value)

                        rstIndexSettings.Fields("SyncTasks").Value = rstIndexDatabase.Fields("SyncTasks").Value
                        rstIndexSettings.Fields("SyncTasksDominantDatabase").Value = rstIndexDatabase.Fields("SyncTasksDominantDatabase").Value
                        rstIndexSettings.Fields("SyncTasksUpdateACTFromOutlook").Value = rstIndexDatabase.Fields("SyncTasksUpdateACTFromOutlook").Value
                        rstIndexSettings.Fields("SyncAddNewTaskContactIfNotFound").Value = rstIndexDatabase.Fields("SyncAddNewTaskContactIfNotFound").Value
                        rstIndexSettings.Fields("SyncTasksUpdateOutlookFromACT").Value = rstIndexDatabase.Fields("SyncTasksUpdateOutlookFromACT").Value
                        rstIndexSettings.Fields("SyncTasksRemoveInACTWhenRemInOutlook").Value = rstIndexDatabase.Fields("SyncTasksRemoveInACTWhenRemInOutlook").Value
                        rstIndexSettings.Fields("SyncTasksRemoveInOutlookWhenRemInACT").Value = rstIndexDatabase.Fields("SyncTasksRemoveInOutlookWhenRemInACT").Value
                        rstIndexSettings.Fields("SyncTasksAddNewACTTaskToOutlook").Value = rstIndexDatabase.Fields("SyncTasksAddNewACTTaskToOutlook").Value
                        rstIndexSettings.Fields("SyncTasksAddFromOutlook").Value = rstIndexDatabase.Fields("SyncTasksAddFromOutlook").Value
                        rstIndexSettings.Fields("TasksSyncCounter").Value = rstIndexDatabase.Fields("TasksSyncCounter").Value
                        ' The two updater dates are copied here and then dropped from Users under
                        ' CIFU-023.
                        rstIndexSettings.Fields("Intelligent_Updater_Contact_Last_Update").Value = rstIndexDatabase.Fields("Intelligent_Updater_Contact_Last_Update").Value
                        rstIndexSettings.Fields("Intelligent_Updater_Calendar_Last_Update").Value = rstIndexDatabase.Fields("Intelligent_Updater_Calendar_Last_Update").Value
                        rstIndexSettings.Fields("SyncTasksAddNewPrivacySettings").Value = Check_For_DBNull_String_With_Value(rstIndexDatabase.Fields("iExtra3").Value)

                        On Error GoTo TryAgainPointError
                        rstIndexSettings.Update()
                        ' Requery re-reads the table after each insert, so the next Seek runs on
                        ' the refreshed recordset.
                        rstIndexSettings.Requery()


                    End If

                    ' MoveNext sits outside the If, so every Users row is visited whether or not
                    ' it needed a new settings row.
                    rstIndexDatabase.MoveNext()
                Loop

                ' The settings recordset is closed and replaced, so the same variable can be
                ' opened on the body-text table for the second pass.
                Close_Records(rstIndexSettings)

                strCheckpoint = "CIFU-017"

                rstIndexSettings = New ADODB.Recordset()
                ' Rewinds the client-side Users recordset for the body-text pass. It is still open
                ' from the first pass.
                rstIndexDatabase.MoveFirst()

                strCheckpoint = "CIFU-018"

                ' Opened server-side for the same reason as the first table: Index and Seek need a
                ' server-side cursor.
                Open_Records("User_Body_Text_Settings", ADODB.CursorLocationEnum.adUseServer, "Check Index for Update 3", rstIndexSettings)
                rstIndexSettings.Index = "idxUser_IndexID"

                strCheckpoint = "CIFU-019"

                Do Until rstIndexDatabase.EOF

                    rstIndexSettings.Seek(rstIndexDatabase.Fields("ID").Value)

                    If rstIndexSettings.EOF = True Then

                        rstIndexSettings.AddNew()
                        On Error Resume Next
                        ' Copies every body-text column for an absent user by matching names.
                        ' Unlike the first table, no Extra column is involved.
                        rstIndexSettings.Fields("User_IndexID").Value = rstIndexDatabase.Fields("ID").Value

                        rstIndexSettings.Fields("NotesDateFilter").Value = rstIndexDatabase.Fields("NotesDateFilter").Value
                        rstIndexSettings.Fields("NotesDateFilterDate").Value = rstIndexDatabase.Fields("NotesDateFilterDate").Value
                        rstIndexSettings.Fields("bolNotesHistoryToBodyText").Value = rstIndexDatabase.Fields("bolNotesHistoryToBodyText").Value
                        rstIndexSettings.Fields("bolNotesHistoryAddOwnerName").Value = rstIndexDatabase.Fields("bolNotesHistoryAddOwnerName").Value
                        rstIndexSettings.Fields("iMaxSizeOfBodyText").Value = rstIndexDatabase.Fields("iMaxSizeOfBodyText").Value
                        rstIndexSettings.Fields("bolContactBodyTextEnable").Value = rstIndexDatabase.Fields("bolContactBodyTextEnable").Value
                        rstIndexSettings.Fields("bolContactBodyTextSecondary").Value = rstIndexDatabase.Fields("bolContactBodyTextSecondary").Value
                        rstIndexSettings.Fields("bolContactBodyTextSales").Value = rstIndexDatabase.Fields("bolContactBodyTextSales").Value
                        rstIndexSettings.Fields("bolContactBodyTextNotes").Value = rstIndexDatabase.Fields("bolContactBodyTextNotes").Value
                        rstIndexSettings.Fields("bolContactBodyTextHistory").Value = rstIndexDatabase.Fields("bolContactBodyTextHistory").Value
                        rstIndexSettings.Fields("bolContactBodyTextFieldsList").Value = rstIndexDatabase.Fields("bolContactBodyTextFieldsList").Value
                        rstIndexSettings.Fields("txtContactsCustomFieldsText").Value = rstIndexDatabase.Fields("txtContactsCustomFieldsText").Value
                        rstIndexSettings.Fields("bolContactBodyTextAddOwner").Value = rstIndexDatabase.Fields("bolContactBodyTextAddOwner").Value
                        rstIndexSettings.Fields("bolContactBodyTextDataFilter").Value = rstIndexDatabase.Fields("bolContactBodyTextDataFilter").Value
                        rstIndexSettings.Fields("dContactBodyTextDateFilter").Value = rstIndexDatabase.Fields("dContactBodyTextDateFilter").Value
                        rstIndexSettings.Fields("iContactBodyTextMax").Value = rstIndexDatabase.Fields("iContactBodyTextMax").Value
                        rstIndexSettings.Fields("bolActivitiesBodyTextEnable").Value = rstIndexDatabase.Fields("bolActivitiesBodyTextEnable").Value
                        rstIndexSettings.Fields("bolActivitiesBodyTextEnableContactDetails").Value = rstIndexDatabase.Fields("bolActivitiesBodyTextEnableContactDetails").Value
                        rstIndexSettings.Fields("bolActivitiesBodyTextSecondary").Value = rstIndexDatabase.Fields("bolActivitiesBodyTextSecondary").Value
                        rstIndexSettings.Fields("bolActivitiesBodyTextSales").Value = rstIndexDatabase.Fields("bolActivitiesBodyTextSales").Value
                        rstIndexSettings.Fields("bolActivitiesBodyTextNotes").Value = rstIndexDatabase.Fields("bolActivitiesBodyTextNotes").Value
                        rstIndexSettings.Fields("bolActivitiesBodyTextHistory").Value = rstIndexDatabase.Fields("bolActivitiesBodyTextHistory").Value
                        rstIndexSettings.Fields("bolActivitiesBodyTextFieldsList").Value = rstIndexDatabase.Fields("bolActivitiesBodyTextFieldsList").Value
                        rstIndexSettings.Fields("txtActivitiesCustomFieldsText").Value = rstIndexDatabase.Fields("txtActivitiesCustomFieldsText").Value
                        rstIndexSettings.Fields("bolActivitiesBodyTextAddOwner").Value = rstIndexDatabase.Fields("bolActivitiesBodyTextAddOwner").Value
                        rstIndexSettings.Fields("bolActivitiesBodyTextDateFilter").Value = rstIndexDatabase.Fields("bolActivitiesBodyTextDateFilter").Value
                        rstIndexSettings.Fields("dActivitiesBodyTextDateFilter").Value = rstIndexDatabase.Fields("dActivitiesBodyTextDateFilter").Value
                        rstIndexSettings.Fields("iActivitiesBodyTextMax").Value = rstIndexDatabase.Fields("iActivitiesBodyTextMax").Value
                        rstIndexSettings.Fields("bolDisbleContactDetails").Value = rstIndexDatabase.Fields("bolDisbleContactDetails").Value
                        rstIndexSettings.Fields("bolDisbleCustomFieldsDetails").Value = rstIndexDatabase.Fields("bolDisbleCustomFieldsDetails").Value
                        rstIndexSettings.Fields("bolDisbleSalesOppDetails").Value = rstIndexDatabase.Fields("bolDisbleSalesOppDetails").Value
                        rstIndexSettings.Fields("bolDisbleNotesHistoryDetails").Value = rstIndexDatabase.Fields("bolDisbleNotesHistoryDetails").Value
                        rstIndexSettings.Fields("bolDisbleSecondaryContactDetails").Value = rstIndexDatabase.Fields("bolDisbleSecondaryContactDetails").Value
                        rstIndexSettings.Fields("bolBodyTextContactIncludePrivateHistories").Value = rstIndexDatabase.Fields("bolBodyTextContactIncludePrivateHistories").Value
                        rstIndexSettings.Fields("bolBodyTextActivitiesIncludePrivateHistories").Value = rstIndexDatabase.Fields("bolBodyTextActivitiesIncludePrivateHistories").Value

                        On Error GoTo TryAgainPointError
                        ' Update runs under the handler again, so a failed insert stops the
                        ' upgrade before any Users column is dropped.
                        rstIndexSettings.Update()
                        rstIndexSettings.Requery()

                    End If

                    rstIndexDatabase.MoveNext()
                Loop

                Close_Records(rstIndexSettings)
                ' Both recordsets are closed before the connection is reopened to alter the Users
                ' table they were reading.
                Close_Records(rstIndexDatabase)

                cnIndexDatabase.Open(strConnection)

                strCheckpoint = "CIFU-020"
                ' Contact-group columns that now live in User_Sync_Settings. Each later list
                ' removes one more group of moved columns: calendar, tasks, updater dates, contact
                ' body text and activity body text.
                Dim arrDeleteList2() As String = {"SyncDominantDatabase", "SyncContacts", "SyncDominantContactsDatabase", "SyncAddNewOutlookContactsToAct", "SynUpdateACTContactsFromOutlook", "SyncContactsUpdateOutlookFromACT",
                                                  "SyncRemoveActContactWhenRemovedInOutlook", "SyncRemoveOutlookContactWhenRemovedInACT", "SyncAddNewACTContactToOutlook", "SyncContactsMerge", "SyncNewContactSetFieldValue",
                                                  "SyncNewContactSetFieldValue_Field", "SyncNewContactSetFieldValue_Value", "SyncNewContactSetGroup", "SyncNewContactSetGroup_Name",
                                                  "SyncNewContactSetGroup_ID", "SyncAddNewOutlookActivitiesToACT", "SyncAddNewActivityContactIfNotFound", "ContactsSyncCounter", "SyncContactAddNewPrivacySettings"}
                For lngCounter = 0 To UBound(arrDeleteList2)
                    On Error Resume Next
                    strSQL = "ALTER TABLE Users DROP " & arrDeleteList2(lngCounter)
                    cnIndexDatabase.Execute(strSQL)
                    Err.Clear()
                Next lngCounter

                strCheckpoint = "CIFU-014"

                ' Calendar columns that were copied into User_Sync_Settings above.
                Dim arrDeleteList3() As String = {"SyncCalendar", "SyncCalendarDominantDatabase", "SynUpdateACTActivitiesFromOutlook", "SyncCalendarUpdateOutlookFromACT", "SyncRemoveACTActivitiesWhenDelInOutlook", "SyncRemoveOutlookActivitiesWhenDeletedInACT", "SyncAddNewACTActivityToOutlook", "SyncActivitiesIndependentAction", "SyncActivitiesIndependentContact_Name",
                                                  "SyncActivitiesIndependentContact_ID", "CalendarSyncCounter", "SyncCalendarAddNewPrivacySettings"}
                For lngCounter = 0 To UBound(arrDeleteList3)
                    On Error Resume Next
                    strSQL = "ALTER TABLE Users DROP " & arrDeleteList3(lngCounter)
                    cnIndexDatabase.Execute(strSQL)
                    Err.Clear()
                Next lngCounter

                strCheckpoint = "CIFU-022"
                ' Task columns that were copied into User_Sync_Settings above.
                Dim arrDeleteList4() As String = {"SyncTasks", "SyncTasksDominantDatabase", "SyncTasksUpdateACTFromOutlook", "SyncAddNewTaskContactIfNotFound",
                                                  "SyncTasksUpdateOutlookFromACT", "SyncTasksRemoveInACTWhenRemInOutlook", "SyncTasksRemoveInOutlookWhenRemInACT",
                                                  "SyncTasksAddNewACTTaskToOutlook", "SyncTasksAddFromOutlook", "TasksSyncCounter", "SyncTasksAddNewPrivacySettings"}
                For lngCounter = 0 To UBound(arrDeleteList4)
                    On Error Resume Next
                    strSQL = "ALTER TABLE Users DROP " & arrDeleteList4(lngCounter)
                    cnIndexDatabase.Execute(strSQL)
                    Err.Clear()
                Next lngCounter

                strCheckpoint = "CIFU-023"
                ' The updater dates that were copied into User_Sync_Settings above.
                Dim arrDeleteList5() As String = {"Intelligent_Updater_Contact_Last_Update", "Intelligent_Updater_Calendar_Last_Update"}
                For lngCounter = 0 To UBound(arrDeleteList5)
                    On Error Resume Next

                    strSQL = "ALTER TABLE Users DROP " & arrDeleteList5(lngCounter)
                    cnIndexDatabase.Execute(strSQL)
                    Err.Clear()
                Next lngCounter

                strCheckpoint = "CIFU-024"
                ' Contact body-text and notes columns that were copied into
                ' User_Body_Text_Settings above.
                Dim arrDeleteList6() As String = {"bolNotesHistoryToBodyText", "bolNotesHistoryAddOwnerName", "iMaxSizeOfBodyText", "bolContactBodyTextEnable", "bolContactBodyTextSecondary", "bolContactBodyTextSales", "bolContactBodyTextNotes", "bolContactBodyTextHistory",
                                                  "bolContactBodyTextFieldsList", "txtContactsCustomFieldsText", "bolContactBodyTextAddOwner", "bolContactBodyTextDataFilter", "dContactBodyTextDateFilter", "iContactBodyTextMax", "NotesDateFilter", "NotesDateFilterDate"}
                For lngCounter = 0 To UBound(arrDeleteList6)
                    On Error Resume Next

                    strSQL = "ALTER TABLE Users DROP " & arrDeleteList6(lngCounter)
                    cnIndexDatabase.Execute(strSQL)
                    Err.Clear()
                Next lngCounter

                strCheckpoint = "CIFU-025"
                ' Activity body-text and detail columns that were copied into
                ' User_Body_Text_Settings above.
                Dim arrDeleteList7() As String = {"bolActivitiesBodyTextEnable", "bolActivitiesBodyTextEnableContactDetails", "bolActivitiesBodyTextSecondary", "bolActivitiesBodyTextSales", "bolActivitiesBodyTextNotes", "bolActivitiesBodyTextHistory",
                                                  "bolActivitiesBodyTextFieldsList", "txtActivitiesCustomFieldsText", "bolActivitiesBodyTextAddOwner", "bolActivitiesBodyTextDateFilter", "dActivitiesBodyTextDateFilter",
                                                  "iActivitiesBodyTextMax", "bolDisbleContactDetails", "bolDisbleCustomFieldsDetails", "bolDisbleSalesOppDetails", "bolDisbleNotesHistoryDetails", "bolDisbleSecondaryContactDetails",
                                                  "bolBodyTextContactIncludePrivateHistories", "bolBodyTextActivitiesIncludePrivateHistories"}
                For lngCounter = 0 To UBound(arrDeleteList7)
                    On Error Resume Next

                    strSQL = "ALTER TABLE Users DROP " & arrDeleteList7(lngCounter)
                    cnIndexDatabase.Execute(strSQL)
                    Err.Clear()
                Next lngCounter

                strCheckpoint = "CIFU-026"

                ' The new named columns take over from the spare Extra columns. They must exist
                ' before the loop below writes to them, and the Extra columns must last until that
                ' loop ends. That is why this ADD comes before, and the CIFU-029 drop after, the
                ' row loop.
                strSQL = "ALTER TABLE Users ADD Contact_Folder_Store_Name VARCHAR(255) WITH COMPRESSION, Calendar_Folder_Store_Name VARCHAR(255) WITH COMPRESSION, Tasks_Folder_Store_Name VARCHAR(255) WITH COMPRESSION, Enable_Office365_Auto_Discover BIT, IsActive BIT"
                cnIndexDatabase.Execute(strSQL)

                ' The connection is closed so Users can be reopened as a recordset that includes
                ' the columns just added.
                cnIndexDatabase.Close()


                strCheckpoint = "CIFU-027"

                rstIndexDatabase = New ADODB.Recordset

                Open_Records("Users", ADODB.CursorLocationEnum.adUseServer, "Check Indes Update 0028", rstIndexDatabase)

                strCheckpoint = "CIFU-028"

                ' Moves the values within each row. For a row whose strExtra1 holds a store name
                ' and whose bolExtra3 is True, the row ends with Contact_Folder_Store_Name set to
                ' that name and IsActive True. strExtra2, strExtra3 and bolExtra1 move the same
                ' way. bolExtra2 has no target and is dropped with the rest at CIFU-029.
                Do While rstIndexDatabase.EOF = False

                    rstIndexDatabase.Fields("Contact_Folder_Store_Name").Value = rstIndexDatabase.Fields("strExtra1").Value
                    rstIndexDatabase.Fields("Calendar_Folder_Store_Name").Value = rstIndexDatabase.Fields("strExtra2").Value
                    rstIndexDatabase.Fields("Tasks_Folder_Store_Name").Value = rstIndexDatabase.Fields("strExtra3").Value

                    rstIndexDatabase.Fields("Enable_Office365_Auto_Discover").Value = rstIndexDatabase.Fields("bolExtra1").Value
                    rstIndexDatabase.Fields("IsActive").Value = rstIndexDatabase.Fields("bolExtra3").Value

                    ' Each row is written back before MoveNext, so every Users row gets its own
                    ' Update.
                    rstIndexDatabase.Update()
                    rstIndexDatabase.MoveNext()
                Loop

                Close_Records(rstIndexDatabase)

                cnIndexDatabase.Open(strConnection)

                strCheckpoint = "CIFU-029"

                ' Every Extra column, including the iExtra ones read by the first copy loop. This
                ' is safe only because both copy steps have already run.
                Dim arrDeleteList8() As String = {"strExtra1", "strExtra2", "strExtra3", "iExtra1", "iExtra2", "iExtra3", "bolExtra1", "bolExtra2", "bolExtra3"}
                For lngCounter = 0 To UBound(arrDeleteList8)
                    On Error Resume Next
                    strSQL = "ALTER TABLE Users DROP " & arrDeleteList8(lngCounter)
                    cnIndexDatabase.Execute(strSQL)
                    Err.Clear()
                Next lngCounter

                ' Brings Email_Parsing_Strategy up to the shape that Case 13838 would otherwise
                ' produce, since this path jumps straight to 13842.
                strSQL = "ALTER TABLE Email_Parsing_Strategy ADD Defaul_Act_Value VARCHAR(255) WITH COMPRESSION, Add_As_Note BIT"
                cnIndexDatabase.Open(strConnection)
                cnIndexDatabase.Execute(strSQL)
                cnIndexDatabase.Open(strConnection)

                ' Four lookup tables for opportunities. Cases 13838 to 13840 create the same
                ' tables under Resume Next, so a database that already has them is not stopped
                ' there.
                strSQL = "CREATE TABLE Opportunity_Products (Product_Name VARCHAR(255) WITH COMPRESSION, Product_ID INT, Product_GUID CHAR(36))"
                cnIndexDatabase.Execute(strSQL)

                strSQL = "CREATE TABLE Opportunity_Process (Process_Name VARCHAR(255) WITH COMPRESSION, Process_ID INT, Process_GUID CHAR(36))"
                cnIndexDatabase.Execute(strSQL)

                strSQL = "CREATE TABLE Opportunity_Stage (Stage_Name VARCHAR(255) WITH COMPRESSION, Process_Name VARCHAR(255) WITH COMPRESSION, Stage_ID INT, Stage_GUID CHAR(36), Stage_Number INT)"
                cnIndexDatabase.Execute(strSQL)

                strSQL = "CREATE TABLE Opportunity_Reasons (Reasons_Name VARCHAR(255) WITH COMPRESSION, Reasons_ID INT, Reasons_GUID CHAR(36))"
                cnIndexDatabase.Execute(strSQL)

                cnIndexDatabase.Open(strConnection)

                ' The same form-parse column set that Cases 13838 to 13841 add to EmailSettings.
                strSQL = "ALTER TABLE EmailSettings ADD bolFormNewContactScheduleActivity BIT, strFormNewContactActivityType VARCHAR(255) WITH COMPRESSION, iFormNewContactTimeOffset INT, strFormNewContactActivityRegarding VARCHAR(255) WITH COMPRESSION, bolFormNewContactOpp BIT, strformNewContactOppName VARCHAR(255) WITH COMPRESSION, strFormNewContactOppReason VARCHAR(255) WITH COMPRESSION, strFormNewContactOppProcess VARCHAR(255) WITH COMPRESSION, strFormNewContactOppStage VARCHAR(255) WITH COMPRESSION, strFormNewContactOppProduct VARCHAR(255) WITH COMPRESSION, iFormNewContactOppQty INT, iFormNewContactDateOffset INT, bolFormUpdateActivity BIT, strFormUpdateActivityType VARCHAR(255) WITH COMPRESSION, iFormUpdateActivityTimeOffset INT, strFormUpdateActivityRegarding VARCHAR(255) WITH COMPRESSION"
                cnIndexDatabase.Execute(strSQL)

                strCheckpoint = "CIFU-031"

                cnIndexDatabase.Close()

                ' The credentials and database name are read before the settings recordset is
                ' closed below, because nothing reads that row again in this Case.
                ACT_Admin_Username = Check_For_Null(rstDatabaseSettings.Fields("Username"))
                ACT_Admin_Password = Check_For_Null(rstDatabaseSettings.Fields("Password"))
                txtDatabase.Text = Check_For_Null(rstDatabaseSettings.Fields("Database"))

                ' The stored password is decrypted only when it is non-empty. An empty password
                ' stays empty and DecryptData is never called on it.
                If Len(ACT_Admin_Password) > 0 Then ACT_Admin_Password = MyEncryptor.DecryptData(ACT_Admin_Password)

                ' Jumps straight to 13842, so the next call of this function starts at Case 13842,
                ' which in turn leads to 13847. Resume Next from the drop loops is still active
                ' here, so this value is written even if a DDL statement after the copy failed.
                rstDatabaseSettings.Fields("IndexDatabaseVersion").Value = 13842

                rstDatabaseSettings.Update()

                Check_Index_For_Update = True

                Close_Records(rstDatabaseSettings)

                ' The database version information field has been updated to the new level.

                Dim thisLogin As Login_Record

                ' Logs in with the credentials just read and the database name now shown in
                ' txtDatabase. The result says whether the login worked and whether the password
                ' was changed during it.
                thisLogin = actLOGIN.ACT_Login_With_Username_And_Password(ACT_Admin_Username, ACT_Admin_Username, ACT_Admin_Password, txtDatabase.Text, True)

                ' Lets the form handle pending window messages after the login before the result
                ' is checked.
                Application.DoEvents()

                ' A failed login ends the call returning True, with the new version already saved.
                ' The credential update, the new-user check, the message and the form close are
                ' all skipped.
                If thisLogin.bolLoginSuccess = False Then Exit Function

                If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("IDF 1000-b1", True, 0)

                ' When the login changed the password, the new pair is pushed to the interface
                ' text boxes, to the globals, and to the stored settings through
                ' Update_Main_Database_Username_And_Password. The interface is also flagged so it
                ' knows its settings changed.
                If thisLogin.bolLoginPasswordChanged = True Then

                    If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("IDF 1000-c", True, 0)

                    frmMainInterface.txtAdminUsername.Text = thisLogin.strUsername
                    frmMainInterface.txtAdminPassword.Text = thisLogin.strPassword

                    ACT_Admin_Username = thisLogin.strUsername
                    ACT_Admin_Password = thisLogin.strPassword

                    actLOGIN.Update_Main_Database_Username_And_Password(thisLogin.strUsername, thisLogin.strPassword)

                    frmMainInterface.bolDatabaseSettingsChanged = True
                End If

                ' Runs after the schema work and the login, so it sees the new tables and has a
                ' live session.
                Check_For_NEW_ACT_Users()

                MsgBox("Your torvolio Sync Index Database has been upgraded. torvolio Sync needs to Exit in order for the changes to take effect.")

                ' Closes the main interface form. Exit Function keeps this Case from looping back
                ' to TryAgainPoint.
                frmMainInterface.Close()
                Exit Function
            ' From here through Case 13853, each step opens the connection and runs every
            ' statement under Resume Next, with Err.Clear after each. A statement whose table or
            ' column already exists is passed over instead of reaching the handler. Each step then
            ' writes a later version and exits without another pass.
            Case 13838
                cnIndexDatabase.Open(strConnection)

                On Error Resume Next

                ' Case 13838 adds both parsing columns. Case 13839 adds only Add_As_Note.
                strSQL = "ALTER TABLE Email_Parsing_Strategy ADD Defaul_Act_Value VARCHAR(255) WITH COMPRESSION, Add_As_Note BIT"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                strSQL = "CREATE TABLE Opportunity_Products (Product_Name VARCHAR(255) WITH COMPRESSION, Product_ID INT, Product_GUID CHAR(36))"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                strSQL = "CREATE TABLE Opportunity_Process (Process_Name VARCHAR(255) WITH COMPRESSION, Process_ID INT, Process_GUID CHAR(36))"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                strSQL = "CREATE TABLE Opportunity_Stage (Stage_Name VARCHAR(255) WITH COMPRESSION, Process_Name VARCHAR(255) WITH COMPRESSION, Stage_ID INT, Stage_GUID CHAR(36), Stage_Number INT)"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                strSQL = "CREATE TABLE Opportunity_Reasons (Reasons_Name VARCHAR(255) WITH COMPRESSION, Reasons_ID INT, Reasons_GUID CHAR(36))"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                strSQL = "ALTER TABLE EmailSettings ADD bolFormNewContactScheduleActivity BIT, strFormNewContactActivityType VARCHAR(255) WITH COMPRESSION, iFormNewContactTimeOffset INT, strFormNewContactActivityRegarding VARCHAR(255) WITH COMPRESSION, bolFormNewContactOpp BIT, strformNewContactOppName VARCHAR(255) WITH COMPRESSION, strFormNewContactOppReason VARCHAR(255) WITH COMPRESSION, strFormNewContactOppProcess VARCHAR(255) WITH COMPRESSION, strFormNewContactOppStage VARCHAR(255) WITH COMPRESSION, strFormNewContactOppProduct VARCHAR(255) WITH COMPRESSION, iFormNewContactOppQty INT, iFormNewContactDateOffset INT, bolFormUpdateActivity BIT, strFormUpdateActivityType VARCHAR(255) WITH COMPRESSION, iFormUpdateActivityTimeOffset INT, strFormUpdateActivityRegarding VARCHAR(255) WITH COMPRESSION"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "ALTER TABLE EmailSettings ADD iComboFormParseOwnershipStrategy INT, strFormParseOwnershipFieldName VARCHAR(255) WITH COMPRESSION, strFormParseOwnershipFieldID VARCHAR(255) WITH COMPRESSION, bolSetEmailCategories BIT,  bolUnmatchedCategories BIT, strUnmatchedEmailCategory VARCHAR(255) WITH COMPRESSION, bolExcludedCategoriesEnabled BIT, strExcludeUserPrivacyCategory VARCHAR(255) WITH COMPRESSION, strExcludeUserKeywordCategory VARCHAR(255) WITH COMPRESSION, strExcludeUserExclusionCategory VARCHAR(255) WITH COMPRESSION,  strExcludeGeneralExclusion VARCHAR(255) WITH COMPRESSION"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "CREATE TABLE FormParseContactFieldList (ID COUNTER PRIMARY KEY,  Form_User_Index INT, Operand1 VARCHAR(6) WITH COMPRESSION, Operand1Value VARCHAR(255) WITH COMPRESSION, Operand2 VARCHAR(6) WITH COMPRESSION, Operand2Value VARCHAR(255) WITH COMPRESSION, User_Act_Name VARCHAR(255) WITH COMPRESSION, User_Act_ID CHAR(36))"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "CREATE TABLE RoundRobinUserList (ID COUNTER PRIMARY KEY, Form_User_Index INT, UserName VARCHAR(255) WITH COMPRESSION, ACTUserID CHAR(36), Enabled BIT, OrderNumber INT, LastProcessed INT, bolLastProcessed BIT, Active BIT, iAssignedNewActivities INT, iAssignedNewOpportunities INT, iAssignedUpdateActivities INT)"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "ALTER TABLE EmailSettings ADD bolAttachEmailToCompany BIT"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "ALTER TABLE Users ADD iQueueOrder INT, iFreqProcess INT, iFreqCount INT, dFreqLastDate DATETIME, iLastSyncTotalMinutes INT, bolAppointmentEmailNotification BIT, bolSyncDoNotAddCalendarWithNoRecipients BIT"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "ALTER TABLE User_Sync_Settings ADD bolSyncDoNotAddCalendarWithNoRecipients BIT"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                cnIndexDatabase.Close()

                ' Writes 13847 directly, so the next call runs Case 13847 and not 13839 to 13846.
                ' Each of Cases 13838 to 13845 therefore carries the DDL of the steps it skips.
                rstDatabaseSettings.Fields("IndexDatabaseVersion").Value = 13847

                rstDatabaseSettings.Update()

                Check_Index_For_Update = True

                Close_Records(rstDatabaseSettings)
                Exit Function

            Case 13839
                ' One step newer than 13838. Email_Parsing_Strategy needs only Add_As_Note here,
                ' and the Users ADD leaves out the calendar-recipient column.
                cnIndexDatabase.Open(strConnection)

                On Error Resume Next
                strSQL = "ALTER TABLE Email_Parsing_Strategy ADD Add_As_Note BIT"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                strSQL = "CREATE TABLE Opportunity_Products (Product_Name VARCHAR(255) WITH COMPRESSION, Product_ID INT, Product_GUID CHAR(36))"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                strSQL = "CREATE TABLE Opportunity_Process (Process_Name VARCHAR(255) WITH COMPRESSION, Process_ID INT, Process_GUID CHAR(36))"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                strSQL = "CREATE TABLE Opportunity_Stage (Stage_Name VARCHAR(255) WITH COMPRESSION, Process_Name VARCHAR(255) WITH COMPRESSION, Stage_ID INT, Stage_GUID CHAR(36), Stage_Number INT)"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                strSQL = "CREATE TABLE Opportunity_Reasons (Reasons_Name VARCHAR(255) WITH COMPRESSION, Reasons_ID INT, Reasons_GUID CHAR(36))"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                strSQL = "ALTER TABLE EmailSettings ADD bolFormNewContactScheduleActivity BIT, strFormNewContactActivityType VARCHAR(255) WITH COMPRESSION, iFormNewContactTimeOffset INT, strFormNewContactActivityRegarding VARCHAR(255) WITH COMPRESSION, bolFormNewContactOpp BIT, strformNewContactOppName VARCHAR(255) WITH COMPRESSION, strFormNewContactOppReason VARCHAR(255) WITH COMPRESSION, strFormNewContactOppProcess VARCHAR(255) WITH COMPRESSION, strFormNewContactOppStage VARCHAR(255) WITH COMPRESSION, strFormNewContactOppProduct VARCHAR(255) WITH COMPRESSION, iFormNewContactOppQty INT, iFormNewContactDateOffset INT, bolFormUpdateActivity BIT, strFormUpdateActivityType VARCHAR(255) WITH COMPRESSION, iFormUpdateActivityTimeOffset INT, strFormUpdateActivityRegarding VARCHAR(255) WITH COMPRESSION"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "ALTER TABLE EmailSettings ADD iComboFormParseOwnershipStrategy INT, strFormParseOwnershipFieldName VARCHAR(255) WITH COMPRESSION, strFormParseOwnershipFieldID VARCHAR(255) WITH COMPRESSION, bolSetEmailCategories BIT, bolUnmatchedCategories BIT, strUnmatchedEmailCategory VARCHAR(255) WITH COMPRESSION, bolExcludedCategoriesEnabled BIT, strExcludeUserPrivacyCategory VARCHAR(255) WITH COMPRESSION, strExcludeUserKeywordCategory VARCHAR(255) WITH COMPRESSION, strExcludeUserExclusionCategory VARCHAR(255) WITH COMPRESSION, strExcludeGeneralExclusion VARCHAR(255) WITH COMPRESSION"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "CREATE TABLE FormParseContactFieldList (ID COUNTER PRIMARY KEY,  Form_User_Index INT, Operand1 VARCHAR(6) WITH COMPRESSION, Operand1Value VARCHAR(255) WITH COMPRESSION, Operand2 VARCHAR(6) WITH COMPRESSION, Operand2Value VARCHAR(255) WITH COMPRESSION, User_Act_Name VARCHAR(255) WITH COMPRESSION, User_Act_ID CHAR(36))"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "CREATE TABLE RoundRobinUserList (ID COUNTER PRIMARY KEY, Form_User_Index INT, UserName VARCHAR(255) WITH COMPRESSION, ACTUserID CHAR(36), Enabled BIT, OrderNumber INT, LastProcessed INT, bolLastProcessed BIT, Active BIT, iAssignedNewActivities INT, iAssignedNewOpportunities INT, iAssignedUpdateActivities INT)"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "ALTER TABLE EmailSettings ADD bolAttachEmailToCompany BIT"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "ALTER TABLE Users ADD iQueueOrder INT, iFreqProcess INT, iFreqCount INT, dFreqLastDate DATETIME, iLastSyncTotalMinutes INT, bolAppointmentEmailNotification BIT"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "ALTER TABLE User_Sync_Settings ADD bolSyncDoNotAddCalendarWithNoRecipients BIT"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                cnIndexDatabase.Close()

                rstDatabaseSettings.Fields("IndexDatabaseVersion").Value = 13847

                rstDatabaseSettings.Update()

                Check_Index_For_Update = True

                Close_Records(rstDatabaseSettings)
                Exit Function

            Case 13840
                ' Starts at the opportunity lookup tables. The parsing-strategy columns are taken
                ' as already present for this version.
                cnIndexDatabase.Open(strConnection)

                strSQL = "CREATE TABLE Opportunity_Products (Product_Name VARCHAR(255) WITH COMPRESSION, Product_ID INT, Product_GUID CHAR(36))"
                On Error Resume Next
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                strSQL = "CREATE TABLE Opportunity_Process (Process_Name VARCHAR(255) WITH COMPRESSION, Process_ID INT, Process_GUID CHAR(36))"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                strSQL = "CREATE TABLE Opportunity_Stage (Stage_Name VARCHAR(255) WITH COMPRESSION, Process_Name VARCHAR(255) WITH COMPRESSION, Stage_ID INT, Stage_GUID CHAR(36), Stage_Number INT)"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                strSQL = "CREATE TABLE Opportunity_Reasons (Reasons_Name VARCHAR(255) WITH COMPRESSION, Reasons_ID INT, Reasons_GUID CHAR(36))"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                strSQL = "ALTER TABLE EmailSettings ADD bolFormNewContactScheduleActivity BIT, strFormNewContactActivityType VARCHAR(255) WITH COMPRESSION, iFormNewContactTimeOffset INT, strFormNewContactActivityRegarding VARCHAR(255) WITH COMPRESSION, bolFormNewContactOpp BIT, strformNewContactOppName VARCHAR(255) WITH COMPRESSION, strFormNewContactOppReason VARCHAR(255) WITH COMPRESSION, strFormNewContactOppProcess VARCHAR(255) WITH COMPRESSION, strFormNewContactOppStage VARCHAR(255) WITH COMPRESSION, strFormNewContactOppProduct VARCHAR(255) WITH COMPRESSION, iFormNewContactOppQty INT, iFormNewContactDateOffset INT, bolFormUpdateActivity BIT, strFormUpdateActivityType VARCHAR(255) WITH COMPRESSION, iFormUpdateActivityTimeOffset INT, strFormUpdateActivityRegarding VARCHAR(255) WITH COMPRESSION"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "ALTER TABLE EmailSettings ADD iComboFormParseOwnershipStrategy INT, strFormParseOwnershipFieldName VARCHAR(255) WITH COMPRESSION, strFormParseOwnershipFieldID VARCHAR(255) WITH COMPRESSION, bolSetEmailCategories BIT, bolUnmatchedCategories BIT, strUnmatchedEmailCategory VARCHAR(255) WITH COMPRESSION, bolExcludedCategoriesEnabled BIT, strExcludeUserPrivacyCategory VARCHAR(255) WITH COMPRESSION, strExcludeUserKeywordCategory VARCHAR(255) WITH COMPRESSION, strExcludeUserExclusionCategory VARCHAR(255) WITH COMPRESSION, strExcludeGeneralExclusion VARCHAR(255) WITH COMPRESSION"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "CREATE TABLE FormParseContactFieldList (ID COUNTER PRIMARY KEY,  Form_User_Index INT, Operand1 VARCHAR(6) WITH COMPRESSION, Operand1Value VARCHAR(255) WITH COMPRESSION, Operand2 VARCHAR(6) WITH COMPRESSION, Operand2Value VARCHAR(255) WITH COMPRESSION, User_Act_Name VARCHAR(255) WITH COMPRESSION, User_Act_ID CHAR(36))"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "CREATE TABLE RoundRobinUserList (ID COUNTER PRIMARY KEY, Form_User_Index INT, UserName VARCHAR(255) WITH COMPRESSION, ACTUserID CHAR(36), Enabled BIT, OrderNumber INT, LastProcessed INT, bolLastProcessed BIT, Active BIT, iAssignedNewActivities INT, iAssignedNewOpportunities INT, iAssignedUpdateActivities INT)"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "ALTER TABLE EmailSettings ADD bolAttachEmailToCompany BIT"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "ALTER TABLE Users ADD iQueueOrder INT, iFreqProcess INT, iFreqCount INT, dFreqLastDate DATETIME, iLastSyncTotalMinutes INT, bolAppointmentEmailNotification BIT"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "ALTER TABLE User_Sync_Settings ADD bolSyncDoNotAddCalendarWithNoRecipients BIT"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                cnIndexDatabase.Close()

                rstDatabaseSettings.Fields("IndexDatabaseVersion").Value = 13847

                rstDatabaseSettings.Update()

                Check_Index_For_Update = True

                Close_Records(rstDatabaseSettings)
                Exit Function

            Case 13841
                ' Starts at the form-parse EmailSettings columns, with the opportunity tables
                ' taken as already present.
                cnIndexDatabase.Open(strConnection)

                On Error Resume Next
                strSQL = "ALTER TABLE EmailSettings ADD bolFormNewContactScheduleActivity BIT, strFormNewContactActivityType VARCHAR(255) WITH COMPRESSION, iFormNewContactTimeOffset INT, strFormNewContactActivityRegarding VARCHAR(255) WITH COMPRESSION, bolFormNewContactOpp BIT, strformNewContactOppName VARCHAR(255) WITH COMPRESSION, strFormNewContactOppReason VARCHAR(255) WITH COMPRESSION, strFormNewContactOppProcess VARCHAR(255) WITH COMPRESSION, strFormNewContactOppStage VARCHAR(255) WITH COMPRESSION, strFormNewContactOppProduct VARCHAR(255) WITH COMPRESSION, iFormNewContactOppQty INT, iFormNewContactDateOffset INT, bolFormUpdateActivity BIT, strFormUpdateActivityType VARCHAR(255) WITH COMPRESSION, iFormUpdateActivityTimeOffset INT, strFormUpdateActivityRegarding VARCHAR(255) WITH COMPRESSION"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "ALTER TABLE EmailSettings ADD iComboFormParseOwnershipStrategy INT, strFormParseOwnershipFieldName VARCHAR(255) WITH COMPRESSION, strFormParseOwnershipFieldID VARCHAR(255) WITH COMPRESSION, bolSetEmailCategories BIT,  bolUnmatchedCategories BIT, strUnmatchedEmailCategory VARCHAR(255) WITH COMPRESSION, bolExcludedCategoriesEnabled BIT, strExcludeUserPrivacyCategory VARCHAR(255) WITH COMPRESSION, strExcludeUserKeywordCategory VARCHAR(255) WITH COMPRESSION, strExcludeUserExclusionCategory VARCHAR(255) WITH COMPRESSION,  strExcludeGeneralExclusion VARCHAR(255) WITH COMPRESSION"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "CREATE TABLE FormParseContactFieldList (ID COUNTER PRIMARY KEY,  Form_User_Index INT, Operand1 VARCHAR(6) WITH COMPRESSION, Operand1Value VARCHAR(255) WITH COMPRESSION, Operand2 VARCHAR(6) WITH COMPRESSION, Operand2Value VARCHAR(255) WITH COMPRESSION, User_Act_Name VARCHAR(255) WITH COMPRESSION, User_Act_ID CHAR(36))"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "CREATE TABLE RoundRobinUserList (ID COUNTER PRIMARY KEY, Form_User_Index INT, UserName VARCHAR(255) WITH COMPRESSION, ACTUserID CHAR(36), Enabled BIT, OrderNumber INT, LastProcessed INT, bolLastProcessed BIT, Active BIT, iAssignedNewActivities INT, iAssignedNewOpportunities INT, iAssignedUpdateActivities INT)"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "ALTER TABLE EmailSettings ADD bolAttachEmailToCompany BIT"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "ALTER TABLE Users ADD iQueueOrder INT, iFreqProcess INT, iFreqCount INT, dFreqLastDate DATETIME, iLastSyncTotalMinutes INT, bolAppointmentEmailNotification BIT"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "ALTER TABLE User_Sync_Settings ADD bolSyncDoNotAddCalendarWithNoRecipients BIT"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                cnIndexDatabase.Close()

                rstDatabaseSettings.Fields("IndexDatabaseVersion").Value = 13847

                rstDatabaseSettings.Update()

                Check_Index_For_Update = True

                Close_Records(rstDatabaseSettings)
                Exit Function

            Case 13842
                ' Starts at the ownership and category columns of EmailSettings, then adds the two
                ' form-parse tables and the remaining columns.
                cnIndexDatabase.Open(strConnection)

                On Error Resume Next
                strSQL = "ALTER TABLE EmailSettings ADD iComboFormParseOwnershipStrategy INT, strFormParseOwnershipFieldName VARCHAR(255) WITH COMPRESSION, strFormParseOwnershipFieldID VARCHAR(255) WITH COMPRESSION, bolSetEmailCategories BIT,  bolUnmatchedCategories BIT, strUnmatchedEmailCategory VARCHAR(255) WITH COMPRESSION, bolExcludedCategoriesEnabled BIT, strExcludeUserPrivacyCategory VARCHAR(255) WITH COMPRESSION, strExcludeUserKeywordCategory VARCHAR(255) WITH COMPRESSION, strExcludeUserExclusionCategory VARCHAR(255) WITH COMPRESSION,  strExcludeGeneralExclusion VARCHAR(255) WITH COMPRESSION"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "CREATE TABLE FormParseContactFieldList (ID COUNTER PRIMARY KEY,  Form_User_Index INT, Operand1 VARCHAR(6) WITH COMPRESSION, Operand1Value VARCHAR(255) WITH COMPRESSION, Operand2 VARCHAR(6) WITH COMPRESSION, Operand2Value VARCHAR(255) WITH COMPRESSION, User_Act_Name VARCHAR(255) WITH COMPRESSION, User_Act_ID CHAR(36))"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "CREATE TABLE RoundRobinUserList (ID COUNTER PRIMARY KEY, Form_User_Index INT, UserName VARCHAR(255) WITH COMPRESSION, ACTUserID CHAR(36), Enabled BIT, OrderNumber INT, LastProcessed INT, bolLastProcessed BIT, Active BIT, iAssignedNewActivities INT, iAssignedNewOpportunities INT, iAssignedUpdateActivities INT)"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "ALTER TABLE EmailSettings ADD bolAttachEmailToCompany BIT"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "ALTER TABLE Users ADD iQueueOrder INT, iFreqProcess INT, iFreqCount INT, dFreqLastDate DATETIME, iLastSyncTotalMinutes INT, bolAppointmentEmailNotification BIT"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "ALTER TABLE User_Sync_Settings ADD bolSyncDoNotAddCalendarWithNoRecipients BIT"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                cnIndexDatabase.Close()

                rstDatabaseSettings.Fields("IndexDatabaseVersion").Value = 13847

                rstDatabaseSettings.Update()

                Check_Index_For_Update = True

                Close_Records(rstDatabaseSettings)
                Exit Function

            Case 13843
                cnIndexDatabase.Open(strConnection)

                On Error Resume Next
                ' A single ALTER that adds the attach-to-company flag together with the category
                ' columns, in place of the separate statements used by the older Cases.
                strSQL = "ALTER TABLE EmailSettings ADD bolAttachEmailToCompany BIT, bolSetEmailCategories BIT,  bolUnmatchedCategories BIT, strUnmatchedEmailCategory VARCHAR(255) WITH COMPRESSION, bolExcludedCategoriesEnabled BIT, strExcludeUserPrivacyCategory VARCHAR(255) WITH COMPRESSION, strExcludeUserKeywordCategory VARCHAR(255) WITH COMPRESSION, strExcludeUserExclusionCategory VARCHAR(255) WITH COMPRESSION,  strExcludeGeneralExclusion VARCHAR(255) WITH COMPRESSION"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "ALTER TABLE Users ADD iQueueOrder INT, iFreqProcess INT, iFreqCount INT, dFreqLastDate DATETIME, iLastSyncTotalMinutes INT, bolAppointmentEmailNotification BIT"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "ALTER TABLE User_Sync_Settings ADD bolSyncDoNotAddCalendarWithNoRecipients BIT"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                cnIndexDatabase.Close()

                rstDatabaseSettings.Fields("IndexDatabaseVersion").Value = 13847

                rstDatabaseSettings.Update()

                Check_Index_For_Update = True

                Close_Records(rstDatabaseSettings)
                Exit Function

            Case 13844
                ' Each step from 13843 to 13845 drops one more leading column from the
                ' EmailSettings list, matching what that version already has.
                cnIndexDatabase.Open(strConnection)

                On Error Resume Next
                strSQL = "ALTER TABLE EmailSettings ADD bolSetEmailCategories BIT,  bolUnmatchedCategories BIT, strUnmatchedEmailCategory VARCHAR(255) WITH COMPRESSION, bolExcludedCategoriesEnabled BIT, strExcludeUserPrivacyCategory VARCHAR(255) WITH COMPRESSION, strExcludeUserKeywordCategory VARCHAR(255) WITH COMPRESSION, strExcludeUserExclusionCategory VARCHAR(255) WITH COMPRESSION, strExcludeGeneralExclusion VARCHAR(255) WITH COMPRESSION"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "ALTER TABLE Users ADD iQueueOrder INT, iFreqProcess INT, iFreqCount INT, dFreqLastDate DATETIME, iLastSyncTotalMinutes INT, bolAppointmentEmailNotification BIT"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "ALTER TABLE User_Sync_Settings ADD bolSyncDoNotAddCalendarWithNoRecipients BIT"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                cnIndexDatabase.Close()

                rstDatabaseSettings.Fields("IndexDatabaseVersion").Value = 13847

                rstDatabaseSettings.Update()

                Check_Index_For_Update = True

                Close_Records(rstDatabaseSettings)
                Exit Function

            Case 13845
                cnIndexDatabase.Open(strConnection)

                On Error Resume Next
                strSQL = "ALTER TABLE EmailSettings ADD bolUnmatchedCategories BIT, strUnmatchedEmailCategory VARCHAR(255) WITH COMPRESSION, bolExcludedCategoriesEnabled BIT, strExcludeUserPrivacyCategory VARCHAR(255) WITH COMPRESSION, strExcludeUserKeywordCategory VARCHAR(255) WITH COMPRESSION, strExcludeUserExclusionCategory VARCHAR(255) WITH COMPRESSION, strExcludeGeneralExclusion VARCHAR(255) WITH COMPRESSION"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "ALTER TABLE Users ADD iQueueOrder INT, iFreqProcess INT, iFreqCount INT, dFreqLastDate DATETIME, iLastSyncTotalMinutes INT, bolAppointmentEmailNotification BIT"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "ALTER TABLE User_Sync_Settings ADD bolSyncDoNotAddCalendarWithNoRecipients BIT"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                cnIndexDatabase.Close()

                rstDatabaseSettings.Fields("IndexDatabaseVersion").Value = 13847

                rstDatabaseSettings.Update()

                Check_Index_For_Update = True

                Close_Records(rstDatabaseSettings)
                Exit Function

            Case 13846
                ' Lands on 13851, not 13847. Besides the Users and sync-settings columns, it adds
                ' the attachment-strategy columns and the category-rule columns that 13847 to
                ' 13850 also add.
                cnIndexDatabase.Open(strConnection)

                On Error Resume Next
                strSQL = "ALTER TABLE Users ADD iQueueOrder INT, iFreqProcess INT, iFreqCount INT, dFreqLastDate DATETIME, iLastSyncTotalMinutes INT, bolAppointmentEmailNotification BIT"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "ALTER TABLE User_Sync_Settings ADD bolSyncDoNotAddCalendarWithNoRecipients BIT"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "ALTER TABLE Users ADD bolAppointmentEmailNotification BIT"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "ALTER TABLE User_Sync_Settings ADD bolSyncDoNotAddCalendarWithNoRecipients BIT"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "ALTER TABLE User_Sync_Settings ADD bolSyncDoNotAddCalendarWithNoRecipients BIT"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                ' Adds the attachment-strategy columns to Database_Setting, the same table that
                ' holds the version row this function reads.
                strSQL = "ALTER TABLE Database_Setting ADD iEmailAttachmentStrategy INT,strEmailAttachmentsStrategy VARCHAR(255) WITH COMPRESSION, bolEmailAttachmentReplaceRootForCloud Bit, strEmailAttachmentsCloudReplacement VARCHAR(255) WITH COMPRESSION"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "ALTER TABLE EmailSettings ADD bolCategoriesAddByEmailAddress BIT, strCategoriesAddByEmailAddress VARCHAR(255) WITH COMPRESSION, strCategoriesDuplicateEmail VARCHAR(255) WITH COMPRESSION, bolCategoriesAddBySubjectLine BIT, strCategoriesAddBySubjectLine VARCHAR(255) WITH COMPRESSION, bolCategoriesAddByFormParse BIT, strCategoriesAddByFormParse VARCHAR(255) WITH COMPRESSION, strCategoriesFormParseNewContact VARCHAR(255) WITH COMPRESSION, strCategoriesFormParseUpdateContact VARCHAR(255) WITH COMPRESSION, strCategoriesFormParseDoNothing VARCHAR(255) WITH COMPRESSION, strCategoriesFormParseScheduleActivity VARCHAR(255) WITH COMPRESSION, strCategoriesFormParseScheduleOpportunity VARCHAR(255) WITH COMPRESSION"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                cnIndexDatabase.Close()

                rstDatabaseSettings.Fields("IndexDatabaseVersion").Value = 13851

                rstDatabaseSettings.Update()

                Check_Index_For_Update = True

                Close_Records(rstDatabaseSettings)
                Exit Function

            Case 13847
                ' Cases 13847 to 13850 all write 13851, each starting one statement further down
                ' the same list.
                cnIndexDatabase.Open(strConnection)

                On Error Resume Next
                strSQL = "ALTER TABLE Users ADD bolAppointmentEmailNotification BIT"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "ALTER TABLE User_Sync_Settings ADD bolSyncDoNotAddCalendarWithNoRecipients BIT"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "ALTER TABLE User_Sync_Settings ADD bolSyncDoNotAddCalendarWithNoRecipients BIT"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "ALTER TABLE Database_Setting ADD iEmailAttachmentStrategy INT,strEmailAttachmentsStrategy VARCHAR(255) WITH COMPRESSION, bolEmailAttachmentReplaceRootForCloud Bit, strEmailAttachmentsCloudReplacement VARCHAR(255) WITH COMPRESSION"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "ALTER TABLE EmailSettings ADD bolCategoriesAddByEmailAddress BIT, strCategoriesAddByEmailAddress VARCHAR(255) WITH COMPRESSION, strCategoriesDuplicateEmail VARCHAR(255) WITH COMPRESSION, bolCategoriesAddBySubjectLine BIT, strCategoriesAddBySubjectLine VARCHAR(255) WITH COMPRESSION, bolCategoriesAddByFormParse BIT, strCategoriesAddByFormParse VARCHAR(255) WITH COMPRESSION, strCategoriesFormParseNewContact VARCHAR(255) WITH COMPRESSION, strCategoriesFormParseUpdateContact VARCHAR(255) WITH COMPRESSION, strCategoriesFormParseDoNothing VARCHAR(255) WITH COMPRESSION, strCategoriesFormParseScheduleActivity VARCHAR(255) WITH COMPRESSION, strCategoriesFormParseScheduleOpportunity VARCHAR(255) WITH COMPRESSION"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                cnIndexDatabase.Close()

                rstDatabaseSettings.Fields("IndexDatabaseVersion").Value = 13851

                rstDatabaseSettings.Update()

                Check_Index_For_Update = True

                Close_Records(rstDatabaseSettings)
                Exit Function

            Case 13848
                cnIndexDatabase.Open(strConnection)

                On Error Resume Next
                strSQL = "ALTER TABLE User_Sync_Settings ADD bolSyncDoNotAddCalendarWithNoRecipients BIT"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "ALTER TABLE Database_Setting ADD iEmailAttachmentStrategy INT,strEmailAttachmentsStrategy VARCHAR(255) WITH COMPRESSION, bolEmailAttachmentReplaceRootForCloud Bit, strEmailAttachmentsCloudReplacement VARCHAR(255) WITH COMPRESSION"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "ALTER TABLE EmailSettings ADD bolCategoriesAddByEmailAddress BIT, strCategoriesAddByEmailAddress VARCHAR(255) WITH COMPRESSION, strCategoriesDuplicateEmail VARCHAR(255) WITH COMPRESSION, bolCategoriesAddBySubjectLine BIT, strCategoriesAddBySubjectLine VARCHAR(255) WITH COMPRESSION, bolCategoriesAddByFormParse BIT, strCategoriesAddByFormParse VARCHAR(255) WITH COMPRESSION, strCategoriesFormParseNewContact VARCHAR(255) WITH COMPRESSION, strCategoriesFormParseUpdateContact VARCHAR(255) WITH COMPRESSION, strCategoriesFormParseDoNothing VARCHAR(255) WITH COMPRESSION, strCategoriesFormParseScheduleActivity VARCHAR(255) WITH COMPRESSION, strCategoriesFormParseScheduleOpportunity VARCHAR(255) WITH COMPRESSION"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                cnIndexDatabase.Close()

                rstDatabaseSettings.Fields("IndexDatabaseVersion").Value = 13851

                rstDatabaseSettings.Update()

                Check_Index_For_Update = True

                Close_Records(rstDatabaseSettings)
                Exit Function

            Case 13849
                cnIndexDatabase.Open(strConnection)

                On Error Resume Next
                strSQL = "ALTER TABLE Database_Setting ADD iEmailAttachmentStrategy INT,strEmailAttachmentsStrategy VARCHAR(255) WITH COMPRESSION, bolEmailAttachmentReplaceRootForCloud Bit, strEmailAttachmentsCloudReplacement VARCHAR(255) WITH COMPRESSION"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                On Error Resume Next
                strSQL = "ALTER TABLE EmailSettings ADD bolCategoriesAddByEmailAddress BIT, strCategoriesAddByEmailAddress VARCHAR(255) WITH COMPRESSION, strCategoriesDuplicateEmail VARCHAR(255) WITH COMPRESSION, bolCategoriesAddBySubjectLine BIT, strCategoriesAddBySubjectLine VARCHAR(255) WITH COMPRESSION, bolCategoriesAddByFormParse BIT, strCategoriesAddByFormParse VARCHAR(255) WITH COMPRESSION, strCategoriesFormParseNewContact VARCHAR(255) WITH COMPRESSION, strCategoriesFormParseUpdateContact VARCHAR(255) WITH COMPRESSION, strCategoriesFormParseDoNothing VARCHAR(255) WITH COMPRESSION, strCategoriesFormParseScheduleActivity VARCHAR(255) WITH COMPRESSION, strCategoriesFormParseScheduleOpportunity VARCHAR(255) WITH COMPRESSION"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                cnIndexDatabase.Close()

                rstDatabaseSettings.Fields("IndexDatabaseVersion").Value = 13851

                rstDatabaseSettings.Update()

                Check_Index_For_Update = True

                Close_Records(rstDatabaseSettings)
                Exit Function

            Case 13850
                cnIndexDatabase.Open(strConnection)

                On Error Resume Next
                strSQL = "ALTER TABLE EmailSettings ADD bolCategoriesAddByEmailAddress BIT, strCategoriesAddByEmailAddress VARCHAR(255) WITH COMPRESSION, strCategoriesDuplicateEmail VARCHAR(255) WITH COMPRESSION, bolCategoriesAddBySubjectLine BIT, strCategoriesAddBySubjectLine VARCHAR(255) WITH COMPRESSION, bolCategoriesAddByFormParse BIT, strCategoriesAddByFormParse VARCHAR(255) WITH COMPRESSION, strCategoriesFormParseNewContact VARCHAR(255) WITH COMPRESSION, strCategoriesFormParseUpdateContact VARCHAR(255) WITH COMPRESSION, strCategoriesFormParseDoNothing VARCHAR(255) WITH COMPRESSION, strCategoriesFormParseScheduleActivity VARCHAR(255) WITH COMPRESSION, strCategoriesFormParseScheduleOpportunity VARCHAR(255) WITH COMPRESSION"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                cnIndexDatabase.Close()

                rstDatabaseSettings.Fields("IndexDatabaseVersion").Value = 13851

                rstDatabaseSettings.Update()

                Check_Index_For_Update = True

                Close_Records(rstDatabaseSettings)
                Exit Function

            Case 13851
                ' Cases 13851 and 13852 both write 13853. 13851 also adds the two
                ' category-exclusion columns.
                cnIndexDatabase.Open(strConnection)

                On Error Resume Next

                strSQL = "ALTER TABLE EmailSettings ADD bolCategoriesExcludeEnabled BIT, strCategoriesExcludeValue VARCHAR(255) WITH COMPRESSION, iSubjectLineMatchStrategy INT, iMatchByFirstAndLastNames BIT"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                cnIndexDatabase.Close()

                rstDatabaseSettings.Fields("IndexDatabaseVersion").Value = 13853

                rstDatabaseSettings.Update()

                Check_Index_For_Update = True

                Close_Records(rstDatabaseSettings)
                Exit Function

            Case 13852
                cnIndexDatabase.Open(strConnection)

                On Error Resume Next

                strSQL = "ALTER TABLE EmailSettings ADD iSubjectLineMatchStrategy INT, iMatchByFirstAndLastNames BIT"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                cnIndexDatabase.Close()

                rstDatabaseSettings.Fields("IndexDatabaseVersion").Value = 13853

                rstDatabaseSettings.Update()

                Check_Index_For_Update = True

                Close_Records(rstDatabaseSettings)
                Exit Function

            Case 13853
                ' The last step that exits right away. Every Case after it falls through to the
                ' GoTo TryAgainPoint below the Select.
                cnIndexDatabase.Open(strConnection)

                On Error Resume Next

                strSQL = "ALTER TABLE EmailSettings ADD bolMatchOnlyWhenNameAndEmailMatch BIT"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                cnIndexDatabase.Close()

                rstDatabaseSettings.Fields("IndexDatabaseVersion").Value = 13854

                rstDatabaseSettings.Update()

                Check_Index_For_Update = True

                Close_Records(rstDatabaseSettings)
                Exit Function

            Case 13854
                ' The first chained step. It does not exit, so the next pass reopens the settings
                ' row, reads 13855 and runs that Case within the same call.
                cnIndexDatabase.Open(strConnection)

                On Error Resume Next

                strSQL = "CREATE TABLE ActivitiesHistoryType (ID COUNTER PRIMARY KEY, Activity_Type INT, Activity_Type_Name VARCHAR(255) WITH COMPRESSION)"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                strSQL = "CREATE TABLE HistoryType (ID COUNTER PRIMARY KEY, History_Type INT, History_Type_Name VARCHAR(255) WITH COMPRESSION, Activity_Type_Name VARCHAR(255) WITH COMPRESSION, Activity_Type INT)"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                strSQL = "ALTER TABLE EmailSettings ADD Inbox_History_Type INT, Inbox_History_Type_Name VARCHAR(255) WITH COMPRESSION, Inbox_Activity_Type INT, " & _
                         " Inbox_Activity_Type_Name VARCHAR(255) WITH COMPRESSION, SentItems_History_Type INT, SentItems_History_Type_Name VARCHAR(255) WITH COMPRESSION, " & _
                         "SentItems_Activity_Type INT, " & _
                         " SentItems_Activity_Type_Name VARCHAR(255) WITH COMPRESSION, " & _
                         " bolScanEmailCategoryForHistoryType BIT, bolDoNotIntegrateIfCategoriesEmpty BIT"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()

                ' The version row is saved and closed before the refresh, so the next pass reads
                ' 13855 even if the refresh runs into trouble that Resume Next passes over.
                rstDatabaseSettings.Fields("IndexDatabaseVersion").Value = 13855

                rstDatabaseSettings.Update()

                Check_Index_For_Update = True

                Close_Records(rstDatabaseSettings)

                ' Runs once the two type tables and the EmailSettings columns exist, while the DDL
                ' connection is still open.
                Refresh_Activities_And_History_Types()

                cnIndexDatabase.Close()
            Case 13855
                ' Resume Next stays active for the whole step. The three EmailSettings ALTERs have
                ' no Err.Clear between them, so Err holds the last of their failures until the
                ' clear after the Opportunity_Fields CREATE.
                cnIndexDatabase.Open(strConnection)

                On Error Resume Next

                strSQL = "ALTER TABLE EmailSettings ADD strParseActivityDetails_New LONGTEXT, iParseActivityPriority_New INT, bolParseActivityAlarm_New BIT, strParseActivityDetails_Update LONGTEXT, iParseActivityPriority_Update INT, bolParseActivityAlarm_Update BIT, strOpportunityField1_New VARCHAR(255) WITH COMPRESSION, strOpportunityField1_New_ID VARCHAR(255) WITH COMPRESSION, strOpportunityField1_New_Value VARCHAR(255) WITH COMPRESSION, strOpportunityField2_New VARCHAR(255) WITH COMPRESSION, strOpportunityField2_New_ID VARCHAR(255) WITH COMPRESSION, strOpportunityField2_New_Value VARCHAR(255) WITH COMPRESSION, strOpportunityField3_New VARCHAR(255) WITH COMPRESSION, strOpportunityField3_New_ID VARCHAR(255) WITH COMPRESSION, strOpportunityField3_New_Value VARCHAR(255) WITH COMPRESSION, strOpportunityField4_New VARCHAR(255) WITH COMPRESSION, strOpportunityField4_New_ID VARCHAR(255) WITH COMPRESSION, strOpportunityField4_New_Value VARCHAR(255) WITH COMPRESSION, strOpportunityField5_New VARCHAR(255) WITH COMPRESSION, strOpportunityField5_New_ID VARCHAR(255) WITH COMPRESSION, strOpportunityField5_New_Value VARCHAR(255) WITH COMPRESSION"
                cnIndexDatabase.Execute(strSQL)

                strSQL = "ALTER TABLE EmailSettings ADD strOpportunityField6_New VARCHAR(255) WITH COMPRESSION, strOpportunityField6_New_ID VARCHAR(255) WITH COMPRESSION, strOpportunityField6_New_Value VARCHAR(255) WITH COMPRESSION, strOpportunityField7_New VARCHAR(255) WITH COMPRESSION, strOpportunityField7_New_ID VARCHAR(255) WITH COMPRESSION, strOpportunityField7_New_Value VARCHAR(255) WITH COMPRESSION, strOpportunityField8_New VARCHAR(255) WITH COMPRESSION, strOpportunityField8_New_ID VARCHAR(255) WITH COMPRESSION, strOpportunityField8_New_Value VARCHAR(255) WITH COMPRESSION, strOpportunityField9_New VARCHAR(255) WITH COMPRESSION, strOpportunityField9_New_ID VARCHAR(255) WITH COMPRESSION, strOpportunityField9_New_Value VARCHAR(255) WITH COMPRESSION, strOpportunityField10_New VARCHAR(255) WITH COMPRESSION, strOpportunityField10_New_ID VARCHAR(255) WITH COMPRESSION, strOpportunityField10_New_Value VARCHAR(255) WITH COMPRESSION"
                cnIndexDatabase.Execute(strSQL)

                strSQL = "ALTER TABLE EmailSettings ADD iParseFieldIDSelection INT, iParseActivityNewContactStartDate INT, strPaseActivityNewContactStartDateOffset VARCHAR(255) WITH COMPRESSION, iParseActivityNewContactEndDateOffset INT, iParseActivityUpdateContactStartDate INT, strPaseActivityUpdateContactStartDateOffset VARCHAR(255) WITH COMPRESSION, iParseActivityUpdateContactEndDateOffset INT, iParseOpportunityNewContactStartDate INT, strPaseOpportunityNewContactStartDateOffset VARCHAR(255) WITH COMPRESSION, iParseOpportunityNewContactEndDateOffset INT, iParseOpportunityNewContactProbability INT "
                cnIndexDatabase.Execute(strSQL)

                On Error Resume Next
                strSQL = "CREATE TABLE Opportunity_Fields (ID COUNTER PRIMARY KEY,  ACT_Display_Name VARCHAR(255) WITH COMPRESSION, ACT_Table_Name VARCHAR(255) WITH COMPRESSION, ACT_Column_Name VARCHAR(255) WITH COMPRESSION, ACT_Field_Type INT)"
                cnIndexDatabase.Execute(strSQL)
                Err.Clear()
                ' Shares its column layout with Email_Parsing_Strategy after the 13835 changes,
                ' including Add_As_Note and Defaul_Act_Value.
                strSQL = "CREATE TABLE Opportunity_Parsing_Strategy (User_IndexID  INT, strACTFieldName VARCHAR(255) WITH COMPRESSION, strACTFieldID VARCHAR(255) WITH COMPRESSION, strLabel VARCHAR(255) WITH COMPRESSION, strEndLabel VARCHAR(255) WITH COMPRESSION, strStringAction VARCHAR(255) WITH COMPRESSION, Add_As_Note BIT, Defaul_Act_Value VARCHAR(255) WITH COMPRESSION)"
                cnIndexDatabase.Execute(strSQL)

                rstDatabaseSettings.Fields("IndexDatabaseVersion").Value = 13856

                rstDatabaseSettings.Update()

                Check_Index_For_Update = True

                Close_Records(rstDatabaseSettings)

                ' Both arguments are passed as Nothing. The call comes after the version row is
                ' saved and the new tables are in place.
                Refresh_Opportunity_Fields_and_Lists(Nothing, Nothing)

                cnIndexDatabase.Close()

            Case 13856
                ' Under Resume Next, the version moves to 13857 whether or not the ALTER
                ' succeeded. The same holds for the 13857 step.
                cnIndexDatabase.Open(strConnection)

                On Error Resume Next
                strSQL = "ALTER TABLE Users ADD TimeOffsetEnabled BIT, iTimezoneOffset INT"
                cnIndexDatabase.Execute(strSQL)

                rstDatabaseSettings.Fields("IndexDatabaseVersion").Value = 13857

                rstDatabaseSettings.Update()

                Check_Index_For_Update = True

                Close_Records(rstDatabaseSettings)

                cnIndexDatabase.Close()
            Case 13857
                cnIndexDatabase.Open(strConnection)

                On Error Resume Next

                strSQL = "ALTER TABLE EmailSettings ADD bolInboxUseRecipients BIT"
                cnIndexDatabase.Execute(strSQL)

                rstDatabaseSettings.Fields("IndexDatabaseVersion").Value = 13858

                rstDatabaseSettings.Update()

                Check_Index_For_Update = True

                Close_Records(rstDatabaseSettings)

                cnIndexDatabase.Close()
            Case 13858
                ' The only step that checks Err. If the ALTER fails, the version stays at 13858,
                ' both the recordset and the connection are closed, and the call leaves without
                ' another pass.
                cnIndexDatabase.Open(strConnection)

                On Error Resume Next

                strSQL = "ALTER TABLE EmailSettings ADD bolInboxAddContactIfNoMatch BIT"
                cnIndexDatabase.Execute(strSQL)
                If Err.Number <> 0 Then
                    Err.Clear()
                    Close_Records(rstDatabaseSettings)
                    cnIndexDatabase.Close()
                    ' Goes to ExitPoint instead of EndPoint because the settings recordset was
                    ' closed just above.
                    GoTo ExitPoint
                End If

                rstDatabaseSettings.Fields("IndexDatabaseVersion").Value = 13859

                rstDatabaseSettings.Update()

                Check_Index_For_Update = True

                Close_Records(rstDatabaseSettings)
                cnIndexDatabase.Close()
            ' Reached when the first pass finds a current or unknown version, and at the end of
            ' every chain of passes.
            Case Else
                GoTo EndPoint
        End Select
        ' Only Cases 13854 to 13858 get here, because every other Case exits first. TryAgainPoint
        ' re-arms the handler and reads the version again.
        GoTo TryAgainPoint

EndPoint:

        ' Closes the settings recordset opened on this last pass, which no Case closed because
        ' none matched.
        Close_Records(rstDatabaseSettings)

ExitPoint:
        Exit Function
TryAgainPointError:
        ' strCheckpoint is set only in the 13835 path and at the start of each pass. An error
        ' inside Cases 13838 to 13858 is therefore reported as CIFU-001; for example, a failed
        ' connection open in Case 13858 shows that tag.
        MsgBox("Error at " & strCheckpoint & " on Retrieve Overall Database Settings. Error: " & Err.Description, MsgBoxStyle.OkOnly, "torvolio Sync")
        ' Close is called only on an open connection, because closing one that is already closed
        ' would raise a new error inside the handler.
        If cnIndexDatabase.State <> ADODB.ObjectStateEnum.adStateClosed Then cnIndexDatabase.Close()
        Close_Records(rstDatabaseSettings)
        ' Resume ExitPoint clears the error state and leaves. The function returns whatever result
        ' was set before the error, True if an earlier pass had written a version.
        Resume ExitPoint
    End Function

#End Region

End Class
