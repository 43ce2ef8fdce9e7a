''' <summary>
''' Runs one synchronization pass for each user in User_Database_Settings, moving contacts, calendar
''' items, tasks and emails between an ACT! database and Outlook or Exchange through an RDO session.
''' For each user it logs into ACT!, starts RDO, prepares per-user email, FileAs and body-text
''' state, and may force a full update when the Outlook folders look much smaller than the ACT!
''' snapshots. It then branches on the user's filter type to export data, runs deletion checks in
''' both directions, imports new Outlook items and runs the sync-options step.
''' Stop_Processing_This_User is polled between steps, and a true result jumps to
''' Move_Onto_The_Next_User. Module-wide state such as ACT_Contact_List, Group_Contacts, the
''' rst...SyncDB recordsets, the RDO folders and Current_Database_Settings.bolIgnoreUpdateDates is
''' set by one step and read by a later one, so the order of calls matters.
''' </summary>
Module Process_Routines
#Region "Globals"
    Dim iDescendingSortDirection As Integer = 1
#End Region


    ''' <summary>
    ''' Works only through side effects on User_Database_Settings, the Outlook or Exchange store and
    ''' the ACT! database. Each loop pass resets its per-user flags at the top and releases the RDO
    ''' session at the bottom. Some events end the loop for every remaining user: an error caught by
    ''' PROC_ERR, the Exit Sub after email setup, or Stop_Processing_Users.
    ''' </summary>
    Public Sub Process_User_Contacts()
        '******************************************************************************************************************
        '* Name: Sync_SVC				          Procedure - Process User Contacts		                          *
        '*                                                                                                                *
        '* Prepare the contact databases for synchronization.                                                             *
        '******************************************************************************************************************
        Dim iUserIndex As Integer = 0
        Dim bolNoRecords As Boolean = False
        Dim oLoginRecord As GlobalVariables.Login_Record
        Dim strErrorString As String = ""
        Dim strProcessingInfo As String = ""
        Dim iCounter As Integer = 0
        Dim strCurrentVersion As String = ""
        Dim bolEmptySyncFolderGroup As Boolean = False

        ' Everything from here to the optional recurrence keys runs under PROC_ERR. A failure
        ' while reading the assembly version or the two time offsets therefore ends the run before
        ' any user is touched.
        On Error GoTo PROC_ERR

        ' strErrorString is only a progress marker. Each step stores a code before it runs, and
        ' PROC_ERR writes the last stored code next to the error description, so the log shows how
        ' far the routine got before it failed.
        strErrorString = "991"

        'No users to process.
        If Total_User_Database_Settings = 0 Then
            Exit Sub
        End If

        ' Reset once per run, not once per user. Any count kept in it therefore covers every user
        ' handled in this pass.
        iContactsFailedCreate = 0

        'Find out which version we are using.
        strCurrentVersion = FileVersionInfo.GetVersionInfo(Reflection.Assembly.GetExecutingAssembly().Location).FileVersion
        PCRM_Status_Handling_Module("***** " & DateTime.Now & ": torvolio Sync Windows Service V" & strCurrentVersion & " ******" & "Processing Users. " & "******" & Current_Database_Settings.strDatabasePath & "*******")

        'Read the time zone offsets of Outlook and ACT.
        strErrorString = "995"

        ' Both offsets are read once per run into globals and are not re-read for each user.
        ' Because PROC_ERR is active, a registry failure here ends the whole run.
        iTimeOffsetExchange = Get_Application_Registry_Data(101) 'Outlook time offset.
        iTimeOffsetACT = Get_Application_Registry_Data(102) 'ACT time offset.
        ' Resume Next turns a missing or unreadable key into a default instead of an abort. The
        ' default is then written back with Set_Registry_Data, so the next run finds the key. For
        ' example, if key 62 cannot be read, bolUpdateRecurringFromOutlookToACT becomes False and
        ' False is stored.
        On Error Resume Next
        bolUpdateRecurringFromOutlookToACT = Get_Application_Registry_Data(62) 'Add a new key allowing for switching of outlook recurring events.
        If Err.Number <> 0 Then
            Err.Clear()
            bolUpdateRecurringFromOutlookToACT = False
            Set_Registry_Data(62, False)
        End If
        ' Key 59 uses the opposite default from key 62. When it cannot be read,
        ' bolUpdateRecurringFromActToOutlook becomes True and True is stored.
        bolUpdateRecurringFromActToOutlook = Get_Application_Registry_Data(59)
        If Err.Number <> 0 Then
            Err.Clear()
            bolUpdateRecurringFromActToOutlook = True
            Set_Registry_Data(59, True)
        End If

        ' Normal error handling resumes, so from here on any unhandled error ends the user loop
        ' through PROC_ERR.
        On Error GoTo PROC_ERR

        strErrorString = "994"

        'Cycle through each user in the database settings and check to see if the can be processed.
        PCRM_Status_Handling_Module("Processing Users.")

        bolNoRecords = False
        'Create the User Contacts lists.
        For iUserIndex = 0 To UBound(User_Database_Settings)
            PCRM_Status_Handling_Module("----------------------------------------------------------------------------")
            PCRM_Status_Handling_Module("PROCESSING USER: " & UCase(User_Database_Settings(iUserIndex).strACTUsername))
            PCRM_Status_Handling_Module("----------------------------------------------------------------------------")

            ' Per-user reset. The stop flag from the previous user must not leak into this one.
            ' bolProcessedInteractiveSync later decides whether the intelligent-updater date is
            ' written, so a user that never reaches the sync-options step keeps its old date.
            Set_Stop_Processing_This_User(False)
            bolProcessedInteractiveSync = False
            'Debug user selective process. Will update all data on this user regardless of any other date settings.
            If Current_Database_Settings.strDebugUsername = User_Database_Settings(iUserIndex).strACTUsername Then
                PCRM_Status_Handling_Module("User " & Current_Database_Settings.strDebugUsername & " scheduled for synchronization.")
                DB_Level.iDB_Contacts_ACT_To_Outlook = False
                DB_Level.iDB_Contacts_Outlook_To_ACT = False
                DB_Level.iDB_Activities_ACT_To_Outlook = False
                DB_Level.iDB_Activities_Outlook_To_ACT = False
                DB_Level.iDB_Tasks_ACT_To_Outlook = False
                DB_Level.iDB_Tasks_Outlook_To_ACT = False

                If Current_Database_Settings.bolDebugUsernameContacts = True Then
                    DB_Level.iDB_Contacts_ACT_To_Outlook = True
                    DB_Level.iDB_Contacts_Outlook_To_ACT = True
                End If

                If Current_Database_Settings.bolDebugUsernameCalendar = True Then
                    DB_Level.iDB_Activities_ACT_To_Outlook = True
                    DB_Level.iDB_Activities_Outlook_To_ACT = True
                End If
                If Current_Database_Settings.bolDebugUsernameTasks = True Then
                    DB_Level.iDB_Tasks_ACT_To_Outlook = True
                    DB_Level.iDB_Tasks_Outlook_To_ACT = True
                End If
            Else 'Turn off debug mode for the sync service.
                ' When a debug username is configured but does not match this user, all six flags
                ' are cleared. This keeps the DB_Level-gated logging to the debug user only. When
                ' no debug username is configured, the flags keep whatever values they already
                ' had.
                If Len(Current_Database_Settings.strDebugUsername) > 0 Then
                    DB_Level.iDB_Contacts_ACT_To_Outlook = False
                    DB_Level.iDB_Contacts_Outlook_To_ACT = False
                    DB_Level.iDB_Activities_ACT_To_Outlook = False
                    DB_Level.iDB_Activities_Outlook_To_ACT = False
                    DB_Level.iDB_Tasks_ACT_To_Outlook = False
                    DB_Level.iDB_Tasks_Outlook_To_ACT = False
                End If
            End If


            ' Both timestamps are taken before the ACT! login, so the conversion and setup times
            ' include the login.
            User_Database_Settings(iUserIndex).Statistics.dContactConversionBegin = Now()
            User_Database_Settings(iUserIndex).Statistics.dSyncBeginSetup = Now()
            ' The pending-deletion list starts empty for each user. ReDim (0) leaves a single slot
            ' at index 0, and Total_Records_To_Be_Deleted records the count.
            Total_Records_To_Be_Deleted = 0
            ReDim Records_To_Be_Deleted(0)

            strErrorString = "9912"
            PCRM_Status_Handling_Module("Opening ACT! Database for User: " & User_Database_Settings(iUserIndex).strACTUsername)

            ' The alarm is armed only when the timeout option is on. Cancel_Act_Login_Alarm below
            ' is still called in every case, including when no alarm was set.
            If Current_Database_Settings.bolActTimeoutEnabled = True Then
                Set_Act_Login_Alarm()
            End If

            ' Logs in with the ACT! username, login name and password stored for this user against
            ' the shared database path. The returned Login_Record tells through bolLoginSuccess
            ' whether the rest of the user's work can run.
            oLoginRecord = ACT_Login_With_Username_And_Password(User_Database_Settings(iUserIndex).strACTUsername, User_Database_Settings(iUserIndex).strACTUsernameLogin, User_Database_Settings(iUserIndex).strACTUserPassword, Current_Database_Settings.strDatabasePath, False)

            'Cancel the timeout alarm regardless if the login
            'succeeded or failed.
            Cancel_Act_Login_Alarm()

            ' A failed login skips RDO and all conversion and falls through to
            ' Move_Onto_The_Next_User. bolProcessedInteractiveSync is still False there, so the
            ' user's intelligent-updater date is not changed.
            If oLoginRecord.bolLoginSuccess = False Then 'Failed to setup login process.
                PCRM_Status_Handling_Module("Failed to login to Database for user: " & User_Database_Settings(iUserIndex).strACTUsername & ". Test login and check. Skipped User.")
                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                'Skip this user. 
            Else 'Login has succeeded. Now we open the OUTLOOK RDO connection.
                PCRM_Status_Handling_Module("Activity Types Setup")
                'Get the activities table array.
                ActivityTypesInACT = ACTFM.Activities.GetActivityTypes
                iTotalActivityTypes = UBound(ActivityTypesInACT)

                'We start the outlook / RDO or exchange session here.

                strErrorString = "M-992"
                PCRM_Status_Handling_Module("Starting RDO Session for User: " & User_Database_Settings(iUserIndex).strACTUsername)
                ' When the session cannot start, control jumps to OutlookExchangeSyncOptions. This
                ' skips all conversion and the intelligent-updater date write for this user, but
                ' the RDO cleanup further down still runs.
                If Start_RDO_Session(User_Database_Settings(iUserIndex).strProfileName, User_Database_Settings(iUserIndex).strProfilePassword, User_Database_Settings(iUserIndex).strExchangeUserName, User_Database_Settings(iUserIndex).strExchangeServerName, User_Database_Settings(iUserIndex).strExchangePassword, User_Database_Settings(iUserIndex).iOutlookOrExchange) = False Then
                    'If we cannot start RDO we cannot convert linked folders.
                    PCRM_Status_Handling_Module("Failed to Start RDO Sesssion for user: " & User_Database_Settings(iUserIndex).strACTUsername)
                    User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                    GoTo OutlookExchangeSyncOptions
                Else 'Continue to convert the databases for each user.

                    strErrorString = "M-999-0111"
                    ' A failure here stops this user only. The run moves on to the next user and
                    ' the RDO session is still released.
                    If Create_RDO_Mapi_Utils(User_Database_Settings(iUserIndex).iOutlookOrExchange, RDOMapiUtils) = False Then
                        PCRM_Status_Handling_Module("Failed Start of RDO Mapi Utils in Process User Contacts.")
                        Set_Stop_Processing_This_User(True)
                        User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                        GoTo Move_Onto_The_Next_User

                    End If

                    strErrorString = "M-999-121"
                    ' Email field descriptors are set up for each user before the
                    ' email-integration settings below are read.
                    Email_Field_Decriptors_Setup(iUserIndex)

                    strErrorString = "M-999-122"

                    'Was added for pc_convert 2898 on July 27 2010

                    If User_Database_Settings(iUserIndex).EmailIntegration.bolEmailIntegrationEnabled Then
                        User_Database_Settings(iUserIndex).EmailIntegration.actInboxHistoryType = ACTFM.Histories.GetHistoryType(User_Database_Settings(iUserIndex).EmailIntegration.strInboxHistoryType)
                        User_Database_Settings(iUserIndex).EmailIntegration.actSentItemsHistoryType = ACTFM.Histories.GetHistoryType(User_Database_Settings(iUserIndex).EmailIntegration.strSentItemsHistoryType)
                    End If

                    'Setting fields for checking duplicate emails from Email Integration
                    strErrorString = "M-999-torvolio"

                    Dim oMyRecord As Act.Framework.Contacts.Contact
                    Dim oEmailFieldDescriptor As Act.Framework.Contacts.ContactFieldDescriptor

                    ' The two configured email fields are read from the logged-in user's own
                    ' contact record, the record GetMyRecord returns. Their values become this
                    ' user's primary and secondary addresses.
                    oMyRecord = ACTFM.Contacts.GetMyRecord


                    ' An empty field name skips the lookup, so strEmailAddressPrimary keeps
                    ' whatever value it had before this run. The same rule applies to the
                    ' secondary address below.
                    If Len(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField1) > 0 Then
                        oEmailFieldDescriptor = ACTFM.Contacts.GetContactFieldDescriptor(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField1)
                        User_Database_Settings(iUserIndex).strEmailAddressPrimary = Check_For_Null_String(oEmailFieldDescriptor.GetValue(oMyRecord))
                    End If

                    If Len(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField2) > 0 Then
                        oEmailFieldDescriptor = ACTFM.Contacts.GetContactFieldDescriptor(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField2)
                        User_Database_Settings(iUserIndex).strEmailAddressSecondary = Check_For_Null_String(oEmailFieldDescriptor.GetValue(oMyRecord))
                    End If

                    strErrorString = "M-999-124"

                    ' The parsing fields and ownership arrays are built only for inbox match
                    ' strategy 2. Other strategies leave them as they are.
                    If User_Database_Settings(iUserIndex).EmailIntegration.iComboInboxMatchStrategy = 2 Then
                        strErrorString = "M-999-126"

                        Create_Email_Parsing_Fields(iUserIndex)

                        ' When no parsing fields were produced, email integration is switched off
                        ' in this user's in-memory settings. Every later Integrate_Emails call for
                        ' this user is then skipped for the rest of the pass.
                        If User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields Is Nothing Then   'No email parsing fields found.
                            User_Database_Settings(iUserIndex).EmailIntegration.bolEmailIntegrationEnabled = False
                        Else
                            strErrorString = "M-999-127"
                            'Segment which will setup ownership.
                            Select Case User_Database_Settings(iUserIndex).EmailIntegration.iComboFormParseOwnershipStrategy
                                Case 0
                                Case 1 'Round Robin.
                                    strErrorString = "M-999-128"

                                    Create_Round_Robin_Array(iUserIndex)
                                Case 2 'Contact Owner.
                                    strErrorString = "M-999-129"
                                    Create_Ownerhship_By_Contact_Field_Array(iUserIndex)
                            End Select
                        End If
                    End If

                    strErrorString = "M-999-125"
                    ' Exit Sub leaves the whole routine at once, not just this user. No later user
                    ' in the array is visited in this call.
                    If Stop_Processing_This_User() = True Then

                        Exit Sub
                    End If

                    strErrorString = "M-999-130"

                    ' Email-only users skip folder mounting, FileAs, body text and folder
                    ' detection, and go straight to Exit_Folder_Detection. Only email integration
                    ' runs for them.
                    If User_Database_Settings(iUserIndex).iFilteringType = ContactFilterType.Process_Only_Email Then 'No folders need to be mounted for email only.
                    Else
                        strErrorString = "M-999-131"
                        'Mount all folders and indexes for a selected user.
                        PCRM_Status_Handling_Module("Mounting Folders for User: " & User_Database_Settings(iUserIndex).strACTUsername)

                        strErrorString = "M-999-132"
                        ' The folder detection further down tests RDOContactFolder,
                        ' RDOAppointmentsFolder, RDOTaskFolder and the three rst...SyncDB
                        ' recordsets for Nothing. It therefore has to run after this call.
                        Mount_All_Folders_And_Indexes_For_User(iUserIndex)

                        strErrorString = "M-999-133"
                        PCRM_Status_Handling_Module("Settign Up FileAs String for User: " & User_Database_Settings(iUserIndex).strACTUsername)

                        strErrorString = "M-999-B"
                        ' A FileAs structure is built from the user's build string only when no
                        ' custom setting is chosen. A nonzero setting is used as it stands.
                        If User_Database_Settings(iUserIndex).iUserFileAsCustomSetting = 0 Then 'No custom fileas setting has been selected. Set up fileas.
                            strErrorString = "M-999-135"
                            If Construct_FileAS_Structure(User_Database_Settings(iUserIndex).strUserFileasBuildString) = False Then
                                User_Database_Settings(iUserIndex).iUserFileAsCustomSetting = 6 'Disable fileas if the fields do not correspond to existing ACT fields.
                            End If
                        End If

                        strErrorString = "M-999-134"
                        ' Marks the end of the setup phase for the user statistics, before body
                        ' text and folder detection run.
                        User_Database_Settings(iUserIndex).Statistics.dSYncEndSetup = Now()

                        strErrorString = "M-999-C"

                        'Construct arrays for body text. Contacts.
                        If User_Database_Settings(iUserIndex).Body_Text_Settings.bolContactBodyTextFieldsList = True Then
                            Construct_Build_Structure(User_Database_Settings(iUserIndex).Body_Text_Settings.strContactUserFieldsConstruct, _
                                                      User_Database_Settings(iUserIndex).Body_Text_Settings.Contact_Fields_Array, _
                                                      User_Database_Settings(iUserIndex).Body_Text_Settings.Total_Fields_In_Contact_Array)
                        End If
                        'Constuct arrays for body text. Activities.

                        strErrorString = "M-999-D"

                        If User_Database_Settings(iUserIndex).Body_Text_Settings.bolActivitiesBodyTextFieldsList = True Then
                            Construct_Build_Structure(User_Database_Settings(iUserIndex).Body_Text_Settings.strActivitiesUserFieldsConstruct, _
                                                      User_Database_Settings(iUserIndex).Body_Text_Settings.Activities_Fields_Array, _
                                                      User_Database_Settings(iUserIndex).Body_Text_Settings.Total_Fields_In_Activities_Array)
                        End If

                        strErrorString = "M-999-E"

                        ' Local per-user marker recording that folder detection, not
                        ' configuration, turned on bolIgnoreUpdateDates. The end of the loop uses
                        ' it to undo that override before the next user.
                        bolEmptySyncFolderGroup = False

                        ' Detection runs only when a forced update is not already configured. Once
                        ' bolIgnoreUpdateDates is True, none of the checks below are needed.
                        If Current_Database_Settings.bolIgnoreUpdateDates = False Then 'Overwrite should normally be false. 
                            If Current_Database_Settings.bolFolderDetectionEnabled = True Then 'Folder introspection is enabled in the settings.
                                strErrorString = "M-999-A1"
                                If (User_Database_Settings(iUserIndex).iFilteringType <> ContactFilterType.ConvertOnlyCalendarAndTodos) And _
                                    (User_Database_Settings(iUserIndex).iFilteringType <> ContactFilterType.PrivateCalendarFolderSync) Then  'Do not check this if we synchronize private items.
                                    'Test one. Check to see if there is a significant difference between the counts of records in the ACT Table
                                    'And the counts of items in the Outlook folder.
                                    If Not RDOContactFolder Is Nothing Then 'Only if the Contact Default Folder is mounted as there will be nothing to test against if it is not.
                                        'rstContactSyncDB must be open and prepped. Find condition where the Outlook folder is smaller then the
                                        'ACT contact folder by more then the detection percentage limit.
                                        If Get_Outlook_Contact_Folder_Item_Count() <> rstContactSyncDB.RecordCount Then
                                            ' Forces a full update when Outlook holds fewer items
                                            ' than the ACT! snapshot times the detection limit.
                                            ' For example, with 1000 snapshot rows and a limit of
                                            ' 0.5 the threshold is 500, so 400 Outlook contacts
                                            ' trigger it and 600 do not.
                                            If Get_Outlook_Contact_Folder_Item_Count() < (rstContactSyncDB.RecordCount * Current_Database_Settings.FolderDetectionPercentageLimit) Then
                                                PCRM_Status_Handling_Module("Folder detection activated. RDO Contacts: " & Get_Outlook_Contact_Folder_Item_Count() & ", rstContactSyncDB.Recordcount: " & rstContactSyncDB.RecordCount & ", Detection Level: " & (rstContactSyncDB.RecordCount * Current_Database_Settings.FolderDetectionPercentageLimit) & ". Enabling force update for this user.")
                                                Current_Database_Settings.bolIgnoreUpdateDates = True
                                                bolEmptySyncFolderGroup = True
                                                ' Jumping to Exit_Folder_Detection skips the
                                                ' calendar and task tests and the consistency block.
                                                ' That is harmless, because bolIgnoreUpdateDates is
                                                ' already True.
                                                GoTo Exit_Folder_Detection
                                            End If

                                        End If
                                        ' The zero test also covers equal counts that the test
                                        ' above ignores. If both the snapshot and the Outlook
                                        ' folder are empty, the counts match, but this test still
                                        ' forces the update and sets bolEmptyContactFolder.
                                        If Get_Outlook_Contact_Folder_Item_Count() = 0 Then
                                            PCRM_Status_Handling_Module("Folder detection activated. RDO Contacts is Zero. Enabling force update for this user.")
                                            Current_Database_Settings.bolIgnoreUpdateDates = True
                                            bolEmptySyncFolderGroup = True
                                            bolEmptyContactFolder = True 'Global variable. Avoids further checking on the contact export routines.
                                            GoTo Exit_Folder_Detection
                                        End If
                                    End If
                                End If
                                strErrorString = "M-999-A2"
                                ' The calendar test runs only when calendar sync is on and the
                                ' appointments folder is mounted. Unlike the contact test, hitting
                                ' the percentage threshold does not jump, so the zero test and the
                                ' task tests still run.
                                If User_Database_Settings(iUserIndex).bolCalendarActivitiesEnabled = True Then
                                    If Not RDOAppointmentsFolder Is Nothing Then
                                        If Not rstActivitiesSyncDB Is Nothing Then
                                            If RDOAppointmentsFolder.Items.Count <> rstActivitiesSyncDB.RecordCount Then
                                                'rstActivitiesSyncDB is a snapshot copy of the ACTIVITY Table.
                                                If RDOAppointmentsFolder.Items.Count < (rstActivitiesSyncDB.RecordCount * Current_Database_Settings.FolderDetectionPercentageLimit) Then
                                                    PCRM_Status_Handling_Module("Folder detection activated. RDO Appointments: " & RDOAppointmentsFolder.Items.Count & ", rstActivitiesSyncDB.RecordCount: " & rstActivitiesSyncDB.RecordCount & ", Detection Level: " & (rstActivitiesSyncDB.RecordCount * Current_Database_Settings.FolderDetectionPercentageLimit) & ". Enabling force update for this user.")
                                                    Current_Database_Settings.bolIgnoreUpdateDates = True
                                                    bolEmptySyncFolderGroup = True
                                                End If
                                            End If
                                        End If

                                        ' This zero test sits outside the rstActivitiesSyncDB
                                        ' check, so it runs even when that snapshot is Nothing. It
                                        ' also sets bolEmptyCalendarFolder before leaving
                                        ' detection.
                                        If RDOAppointmentsFolder.Items.Count = 0 Then
                                            PCRM_Status_Handling_Module("Folder detection activated. RDO Appointments is Zero. Enabling force update for this user.")
                                            Current_Database_Settings.bolIgnoreUpdateDates = True
                                            bolEmptySyncFolderGroup = True
                                            bolEmptyCalendarFolder = True 'Global variable. Avoids further checking on the export routines.
                                            GoTo Exit_Folder_Detection
                                        End If
                                    End If
                                End If

                                strErrorString = "M-999-A3"
                                ' The task test follows the same percentage rule as contacts and
                                ' calendar. Here the zero test is inside the rstTasksSyncDB check,
                                ' so an unmounted task snapshot skips both tests. No empty-folder
                                ' global is set for tasks.
                                If User_Database_Settings(iUserIndex).bolTodosActivitiesEnabled = True Then
                                    strErrorString = "M-999-A3-1"
                                    If Not RDOTaskFolder Is Nothing Then
                                        strErrorString = "M-999-A3-2"
                                        If Not rstTasksSyncDB Is Nothing Then
                                            strErrorString = "M-999-A3-3"
                                            If RDOTaskFolder.Items.Count <> rstTasksSyncDB.RecordCount Then
                                                strErrorString = "M-999-A3-4"
                                                If RDOTaskFolder.Items.Count < (rstTasksSyncDB.RecordCount * Current_Database_Settings.FolderDetectionPercentageLimit) Then
                                                    strErrorString = "M-999-A3-5"
                                                    PCRM_Status_Handling_Module("Folder detection activated. RDO Tasks Folder: " & RDOTaskFolder.Items.Count & ", rstTasksSyncDB.recordcount: " & rstTasksSyncDB.RecordCount & ", Detection Level: " & (rstTasksSyncDB.RecordCount * Current_Database_Settings.FolderDetectionPercentageLimit) & ". Enabling force update for this user.")
                                                    Current_Database_Settings.bolIgnoreUpdateDates = True
                                                    bolEmptySyncFolderGroup = True
                                                End If
                                            End If
                                            strErrorString = "M-999-A3-6"
                                            If RDOTaskFolder.Items.Count = 0 Then
                                                strErrorString = "M-999-A3-7"
                                                PCRM_Status_Handling_Module("Folder detection activated. RDO Tasks is Zero. Enabling force update for this user.")
                                                Current_Database_Settings.bolIgnoreUpdateDates = True
                                                bolEmptySyncFolderGroup = True
                                                GoTo Exit_Folder_Detection
                                            End If
                                        End If
                                    End If

                                End If
                            End If
                        End If

                        ' The timed consistency override applies only when detection did not
                        ' already force the update. A jump to Exit_Folder_Detection bypasses this
                        ' block.
                        If Current_Database_Settings.bolIgnoreUpdateDates = False Then 'Folder detection has not set override to true.
                            If bolCheckConsistency = True Then 'Settings file to indicate false for the sync_service. Change to true for sync_consistency.
                                Current_Database_Settings.bolIgnoreUpdateDates = True
                                PCRM_Status_Handling_Module("**** Force Overwrite Enabled by Timed Force Overwrite. ****")
                            End If
                        End If

                        ' A body-text-only update always forces bolIgnoreUpdateDates, whatever
                        ' detection decided.
                        If bolUpdateOnlyContactBodyText = True Then
                            Current_Database_Settings.bolIgnoreUpdateDates = True
                        End If
                    End If

' Reached in three ways: by falling through after detection, by the detection jumps, or directly
' for email-only users, who skip the setup block.
Exit_Folder_Detection:
                    strErrorString = "M-999-A3-9"

                    'Setup the owner for new contact creation in ACT.
                    
                    If User_Database_Settings(iUserIndex).Sync_Settings.iSyncContactNewACTPrivacy = 2 Then
                        For Each ThisAccessSubject As Act.Framework.MutableEntities.Accessor In ACTFM.Contacts.GetAccessors()
                            Select Case User_Database_Settings(iUserIndex).Sync_Settings.iSyncContactNewACTLimitedIndividualOrTeam
                                Case 0 'Individual
                                    If ThisAccessSubject.AccessorType = Act.Framework.MutableEntities.AccessorType.User Then
                                        If ThisAccessSubject.Name = User_Database_Settings(iUserIndex).Sync_Settings.strSyncContactNewAccessorName Then 'Exact Match user.
                                            User_Database_Settings(iUserIndex).Sync_Settings.acSyncNewContactAccessorObject(0) = ThisAccessSubject
                                        End If
                                    End If

                                Case 1 'Team
                                    If ThisAccessSubject.AccessorType = Act.Framework.MutableEntities.AccessorType.Team Then
                                        If ThisAccessSubject.Name = User_Database_Settings(iUserIndex).Sync_Settings.strSyncContactNewAccessorName Then 'Exact Match team.
                                            User_Database_Settings(iUserIndex).Sync_Settings.acSyncNewContactAccessorObject(0) = ThisAccessSubject
                                        End If
                                    End If
                            End Select

                        Next

                        ' No matching accessor switches the user's new-contact privacy to 0 in
                        ' memory for the rest of this pass, and a warning is logged.
                        If User_Database_Settings(iUserIndex).Sync_Settings.acSyncNewContactAccessorObject(0) Is Nothing Then
                            'Handle error condition. Reset ownership and warn administrator.
                            User_Database_Settings(iUserIndex).Sync_Settings.iSyncContactNewACTPrivacy = 0
                            PCRM_Status_Handling_Module("WARNING: Limited Access New Contact Creation. Accessor not found. New contacts will be public.")
                        End If
                    End If

                    ' Each filter type has its own export and deletion sequence. A filter value
                    ' matching none of the seven cases runs no branch and continues to the
                    ' Outlook-to-ACT import steps after End Select.
                    Select Case User_Database_Settings(iUserIndex).iFilteringType
                        Case ContactFilterType.ConvertAllContacts
                            'Getting ALL Contacts. This will transfer all contacts in the Act! database into the corresponding
                            'Outlook Contact folder. 
                            User_Database_Settings(iUserIndex).Sync_Settings.dIntelligent_Updater_Contacts_Sync_Begin = Now()

                            bolPrivateOnly = False

                            strErrorString = "9913-6"

                            bolPrivateOnly = False

                            ' An invalid contact folder stops this user before any contact is
                            ' fetched. The stop flag also blocks the date write and the
                            ' sync-options step.
                            If User_Database_Settings(iUserIndex).bolContactsValidFolder = False Then
                                PCRM_Status_Handling_Module("Error on Processing ALL Contacts. The Outlook Contact folder is either invalid or has not been set. Aborting. ")
                                Set_Stop_Processing_This_User(True)
                                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                GoTo Move_Onto_The_Next_User
                            End If

                            ' Disabled calendar or task sync only logs a warning here; contact
                            ' sync still goes ahead.
                            If User_Database_Settings(iUserIndex).bolCalendarActivitiesEnabled = False Then
                                PCRM_Status_Handling_Module("Warning on Processing ALL Contacts. Calendar Sync Disabled.")
                            End If
                            If User_Database_Settings(iUserIndex).bolTodosActivitiesEnabled = False Then
                                PCRM_Status_Handling_Module("Warning on Processing ALL Contacts. Tasks Sync Disabled.")
                            End If


                            PCRM_Status_Handling_Module("Getting Required Contacts.")

                            'Use the sync Contacts date setting.

                            If Current_Database_Settings.bolIgnoreUpdateDates = False Then

                                If DB_Level.iDB_Contacts_ACT_To_Outlook = True Then PCRM_Status_Handling_Module("Process User contacts 20101.")
                                ' When the stored updater date differs from the fixed 1/1/1754
                                ' noon date, only contacts edited since it are fetched. Otherwise
                                ' the whole contact list is read. CompareFullDate returning False
                                ' selects the incremental path.
                                If CompareFullDate(#1/1/1754 12:00:00 PM#, User_Database_Settings(iUserIndex).Sync_Settings.dIntelligent_Updater_Contact_Date) = False Then
                                    If DB_Level.iDB_Contacts_ACT_To_Outlook = True Then PCRM_Status_Handling_Module("Process_User_Contacts: 20102 Entering Create_Contact_Last_Edit_Array.")
                                    PCRM_Status_Handling_Module("Getting Contacts Updated since: " & User_Database_Settings(iUserIndex).Sync_Settings.dIntelligent_Updater_Contact_Date)
                                    ' The log line and GetContactsByID below read
                                    ' Total_Group_Contacts and Group_Contacts right after this
                                    ' call.
                                    Create_Contact_Last_Edit_Array(iUserIndex)
                                    PCRM_Status_Handling_Module("Found " & Total_Group_Contacts & " contacts need updating.")
                                    If DB_Level.iDB_Contacts_ACT_To_Outlook = True Then PCRM_Status_Handling_Module("Process_User_Contacts 20103: After Create_Contact_Last_Edit_Array. Total_Group_Contacts: " & CStr(Total_Group_Contacts))
                                    ' With no edited contacts, contact conversion is skipped but
                                    ' activity conversion below still runs.
                                    If Total_Group_Contacts <> 0 Then
                                        'Get Contacts by ID will occasionally return a ACT Framework Error of 464 or some other. If that
                                        'happens try getting the entire contact list. It will be slower but will save the day.
                                        On Error Resume Next
                                        If DB_Level.iDB_Contacts_ACT_To_Outlook = True Then PCRM_Status_Handling_Module("Process_User_Contacts 20104: Getting Contacts By ID. ")
                                        ACT_Contact_List = ACTFM.Contacts.GetContactsByID(Nothing, Group_Contacts)
                                        If DB_Level.iDB_Contacts_ACT_To_Outlook = True Then PCRM_Status_Handling_Module("Process_User_Contacts 20105: Got the Contacts")
                                        If Err.Number <> 0 Then
                                            If DB_Level.iDB_Contacts_ACT_To_Outlook = True Then PCRM_Status_Handling_Module("Process_User_Contacts 20106: Error Occured. Error:" & Err.Description)
                                            Err.Clear()
                                            On Error GoTo PROC_ERR
                                            If DB_Level.iDB_Contacts_ACT_To_Outlook = True Then PCRM_Status_Handling_Module("Process_User_Contacts 20107: Getting the whole contact list")
                                            ACT_Contact_List = ACTFM.Contacts.GetContacts(Nothing)
                                        End If
                                        On Error GoTo PROC_ERR
                                        If ACT_Contact_List.Count > 0 Then
                                            PCRM_Status_Handling_Module("Processing User Contacts: Total: " & ACT_Contact_List.Count)
                                        End If
                                        'Assign all contacts with data in the Group_Contacts array by ID.

                                        Convert_ALL_Database_Contacts(iUserIndex, False, Nothing)
                                    End If
                                    'Run all activities in the Intelligent Updater.
                                    Convert_ALL_Activities(iUserIndex, User_Database_Settings(iUserIndex).strACTUniqueID) '7/1/2009.

                                    If bolEmptySyncFolderGroup = True Then
                                        Current_Database_Settings.bolIgnoreUpdateDates = False
                                        bolEmptySyncFolderGroup = False
                                    End If

                                    If DB_Level.iDB_Contacts_ACT_To_Outlook = True Then PCRM_Status_Handling_Module("Process_User_Contacts 20108.")
                                Else
                                    If DB_Level.iDB_Contacts_ACT_To_Outlook = True Then PCRM_Status_Handling_Module("Process_User_Contacts 20109. Getting ACT Contact List ")
                                    ACT_Contact_List = ACTFM.Contacts.GetContacts(Nothing)
                                    If DB_Level.iDB_Contacts_ACT_To_Outlook = True Then PCRM_Status_Handling_Module("Process_User_Contacts 20110. Getting ACT Contact List ")
                                    If ACT_Contact_List.Count > 0 Then
                                        PCRM_Status_Handling_Module("2:Processing User Contacts: Total: " & ACT_Contact_List.Count)
                                    End If
                                    Convert_ALL_Database_Contacts(iUserIndex, False, Nothing)
                                    'Run all activities in Intelligent Updater.
                                    Convert_ALL_Activities(iUserIndex, User_Database_Settings(iUserIndex).strACTUniqueID)


                                    If bolEmptySyncFolderGroup = True Then
                                        Current_Database_Settings.bolIgnoreUpdateDates = False
                                        bolEmptySyncFolderGroup = False
                                    End If

                                    If DB_Level.iDB_Contacts_ACT_To_Outlook = True Then PCRM_Status_Handling_Module("Process_User_Contacts 20111. Getting ACT Contact List ")
                                End If

                                ' Repeated pattern: after each major step
                                ' Stop_Processing_This_User is polled. A true result marks the
                                ' user processed and jumps to Move_Onto_The_Next_User, where the
                                ' same flag also blocks the intelligent-updater date write.
                                If Stop_Processing_This_User() = True Then
                                    User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                    GoTo Move_Onto_The_Next_User
                                End If

                                strErrorString = "9913-6-1"
                                PCRM_Status_Handling_Module("Done Processing User Contacts.")

                                'Do some house keeping. Delete any records in ACT which have been deleted from Outlook.
                                If User_Database_Settings(iUserIndex).Sync_Settings.bolSyncContactsRemoveACTWhenRemovedInOutlook = True Then
                                    Check_Which_Outlook_Contacts_Have_Been_Deleted(iUserIndex) '78
                                End If

                                'Checking for contacts that have been deleted in ACT, but not Outlook.

                                If Stop_Processing_This_User() = True Then
                                    User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                    GoTo Move_Onto_The_Next_User
                                End If

                                strErrorString = "9913-6-2"
                                ' A fresh full contact list is read because ACT_Contact_List may
                                ' hold only the edited contacts fetched above.
                                If User_Database_Settings(iUserIndex).Sync_Settings.bolSyncContactsRemoveOutlookWhenRemovedInACT = True Then
                                    ACT_Contact_List = ACTFM.Contacts.GetContacts(Nothing)
                                    Check_Which_ACT_Contacts_Have_Been_Deleted_From_Contactlist(iUserIndex, ACT_Contact_List) '106, 176
                                End If

                                If Stop_Processing_This_User() = True Then
                                    User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                    GoTo Move_Onto_The_Next_User
                                End If
                            Else 'Force update. Process the complete contact list.
                                ' The forced path converts the complete contact list and all
                                ' activities and records the timing statistics. The two contact
                                ' deletion checks above are not run on this path.
                                User_Database_Settings(iUserIndex).Statistics.dSyncContactsACT2OutlookBegin = Now()
                                ACT_Contact_List = ACTFM.Contacts.GetContacts(Nothing)
                                If ACT_Contact_List.Count > 0 Then
                                    PCRM_Status_Handling_Module("3:Processing User Contacts: Total: " & ACT_Contact_List.Count)
                                End If
                                Convert_ALL_Database_Contacts(iUserIndex, False, Nothing)
                                Convert_ALL_Activities(iUserIndex, User_Database_Settings(iUserIndex).strACTUniqueID)
                                User_Database_Settings(iUserIndex).Statistics.dSyncContactsACT2OutlookEnd = Now()
                            End If
                            PCRM_Status_Handling_Module("Done Processing User Contacts")
                            strErrorString = "9913-6-3"

                            If Stop_Processing_This_User() = True Then
                                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                GoTo Move_Onto_The_Next_User
                            End If

                            'Check the Outlook Calendar to see if any appointments have been deleted from the outlook appointments folder that
                            'still exist in the ACT! table.

                            Check_Which_Outlook_Calendar_Have_Been_Deleted(iUserIndex)

                            strErrorString = "PCON-2944"

                            If Stop_Processing_This_User() = True Then
                                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                GoTo Move_Onto_The_Next_User
                            End If

                            Check_Which_Outlook_Tasks_Have_Been_Deleted(iUserIndex)

                            strErrorString = "PCON-83982"

                            If Stop_Processing_This_User() = True Then
                                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                GoTo Move_Onto_The_Next_User
                            End If


                            Check_Which_ACT_Calendar_Items_Have_Been_Removed(iUserIndex, False) '78

                            If Stop_Processing_This_User() = True Then
                                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                GoTo Move_Onto_The_Next_User
                            End If

                            PCRM_Status_Handling_Module("Checking ACT! Todo's for deleted items.")
                            ' Last deletion check for this filter; after it only the stop test and
                            ' email integration remain in the branch.
                            Check_Which_ACT_Task_Items_Have_Been_Removed(iUserIndex)
                            ' 1477.

                            If Stop_Processing_This_User() = True Then
                                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                GoTo Move_Onto_The_Next_User
                            End If


                            'The email integration check list is only mounted if integration is enabled for sent and inbox emails.
                            If User_Database_Settings(iUserIndex).EmailIntegration.bolEmailIntegrationEnabled = True Then
                                ' Email integration runs last in the branch, after all deletion
                                ' checks.
                                Integrate_Emails(iUserIndex)
                            Else
                                'Skip. Email integration set to off.
                            End If
                        ' Both the contacts and calendar begin dates are set to now, because this
                        ' branch skips the full contact iteration.
                        Case ContactFilterType.ConvertCalendarOnly
                            strErrorString = "9914"
                            'As we skip the sections which iterate the contacts we want to reset the date of contact conversion.
                            User_Database_Settings(iUserIndex).Sync_Settings.dIntelligent_Updater_Contacts_Sync_Begin = Now()
                            User_Database_Settings(iUserIndex).Sync_Settings.dIntelligent_Updater_Calendar_Sync_Begin = Now()
                            User_Database_Settings(iUserIndex).Statistics.dSyncContactsACT2OutlookBegin = Now()

                            'Only convert contacts with appointment attached.
                            If User_Database_Settings(iUserIndex).bolContactsValidFolder = False Then
                                ' Without a valid contact folder the user is stopped before any
                                ' calendar array is built.
                                PCRM_Status_Handling_Module("Error on Processing Contacts With Calendar Items. The Outlook Contact folder is either invalid or has not been set. Aborting. ")
                                Set_Stop_Processing_This_User(True)
                                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                GoTo Move_Onto_The_Next_User
                            End If

                            If User_Database_Settings(iUserIndex).bolCalendarActivitiesEnabled = False Then
                                PCRM_Status_Handling_Module("Warning on Processing Contacts With Calendar Items: Calendar Folder Disabled.")
                            End If
                            If User_Database_Settings(iUserIndex).bolTodosActivitiesEnabled = False Then
                                PCRM_Status_Handling_Module("Warning on Processing Contacts With Calendar Items: Tasks Folder Disabled")
                            End If
                            ' When neither calendar nor task sync is on there is nothing to
                            ' convert, so the user is stopped rather than only warned.
                            If User_Database_Settings(iUserIndex).bolCalendarActivitiesEnabled = False And User_Database_Settings(iUserIndex).bolTodosActivitiesEnabled = False Then
                                'We are syncing no items in this case and need to abort.
                                PCRM_Status_Handling_Module("Error on Processing Contacts With Calendar. Both Calendar and Tasks folder have been disabled.")
                                Set_Stop_Processing_This_User(True)
                                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True

                                GoTo Move_Onto_The_Next_User
                            End If


                            PCRM_Status_Handling_Module("Getting contacts with Calendar Items.")
                            Dim dStartDateCalendar As Date
                            If User_Database_Settings(iUserIndex).iDateFilterSelection > 0 Then 'Date Limiting filter is enabled.
                                dStartDateCalendar = User_Database_Settings(iUserIndex).dActivityDateFilter 'Start converting calendar and todo entries from this date onward.
                            Else
                                'Use the normal sync date.
                                dStartDateCalendar = #1/1/1754 12:00:00 PM#
                            End If

                            'This proc is activated only if options to create new contacts in outlook are turned on.

                            If User_Database_Settings(iUserIndex).Sync_Settings.bolSyncCalendarAddNewOutlookToACT = True Or User_Database_Settings(iUserIndex).Sync_Settings.bolSyncContactsAddNewOutlookToACT = True Then

                                'It is at this point that we create the ID array only for the calendar option.
                                Create_ACT_Calendar_Conversion_Array(iUserIndex, True, True, True, True, Total_Group_Contacts, Group_Contacts)

                                Create_Outlook_Calendar_Modification_Array_For_User(iUserIndex, Nothing) 'This routine creates an EntryID array for calendar entries in the user's outlook folder.
                            Else
                                ' Without either add-new option, the conversion array is built
                                ' with its last two flags False and no Outlook modification array
                                ' is made. Both calls receive Total_Group_Contacts and
                                ' Group_Contacts, and the fetch below uses Group_Contacts.
                                Create_ACT_Calendar_Conversion_Array(iUserIndex, True, True, False, False, Total_Group_Contacts, Group_Contacts)
                            End If
                            'In this case for any activity which links to a contact with outlook links process the appointment normally.

                            ACT_Contact_List = ACTFM.Contacts.GetContactsByID(Nothing, Group_Contacts)
                            ' Reset before conversion; every contact branch sets bolPrivateOnly to
                            ' False.
                            bolPrivateOnly = False

                            ' Contacts and their activities are converted only when the fetch
                            ' returned contacts. If no contact is linked to an activity, nothing
                            ' is converted in this step.
                            If ACT_Contact_List.Count > 0 Then
                                Convert_ALL_Database_Contacts(iUserIndex, False, Nothing)
                                Convert_ALL_Activities(iUserIndex, User_Database_Settings(iUserIndex).strACTUniqueID)
                            End If

                            ' Records the end of the contact export for this filter; the deletion
                            ' checks that follow are not included in this time.
                            User_Database_Settings(iUserIndex).Statistics.dSyncContactsACT2OutlookEnd = Now()

                            '08/03/2009
                            'Added code to check for deleted items from Outlook at this time if we add only appointments.

                            If Stop_Processing_This_User() = True Then
                                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                GoTo Move_Onto_The_Next_User
                            End If

                            If Stop_Processing_This_User() = True Then
                                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                GoTo Move_Onto_The_Next_User
                            End If

                            'Do some house keeping. Delete any records in ACT which have been deleted from Outlook.
                            If User_Database_Settings(iUserIndex).Sync_Settings.bolSyncContactsRemoveACTWhenRemovedInOutlook = True Then
                                ' Same Outlook-to-ACT contact removal as in the all-contacts
                                ' branch, gated by the same option.
                                Check_Which_Outlook_Contacts_Have_Been_Deleted(iUserIndex) '78
                            End If

                            If Stop_Processing_This_User() = True Then
                                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                GoTo Move_Onto_The_Next_User
                            End If


                            'Checking for contacts that have been deleted in ACT, but not Outlook.

                            strErrorString = "9913-6-2"
                            ' Group_Contacts is rebuilt with different flags before this check, so
                            ' the contact array used for the export above is replaced.
                            If User_Database_Settings(iUserIndex).Sync_Settings.bolSyncContactsRemoveOutlookWhenRemovedInACT = True Then
                                Create_ACT_Calendar_Conversion_Array(iUserIndex, True, False, False, True, Total_Group_Contacts, Group_Contacts) 'This changed and may or may not have unwanted consequences. 02/19/2014.
                                ACT_Contact_List = ACTFM.Contacts.GetContactsByID(Nothing, Group_Contacts) 'Only grab the contacts with appointments.
                                Check_Which_ACT_Contacts_Have_Been_Deleted_From_Contactlist(iUserIndex, ACT_Contact_List) 'Only delete contacts in the ID array and linked to any appointment in the filter.
                            End If

                            If Stop_Processing_This_User() = True Then
                                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                GoTo Move_Onto_The_Next_User
                            End If

                            'Check the Outlook Calendar to see if any appointments have been deleted from the outlook appointments folder.

                            Check_Which_Outlook_Calendar_Have_Been_Deleted(iUserIndex)

                            strErrorString = "PCON-2944"

                            If Stop_Processing_This_User() = True Then
                                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                GoTo Move_Onto_The_Next_User
                            End If

                            Check_Which_Outlook_Tasks_Have_Been_Deleted(iUserIndex)

                            strErrorString = "PCON-83982"

                            If Stop_Processing_This_User() = True Then
                                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                GoTo Move_Onto_The_Next_User
                            End If


                            Check_Which_ACT_Calendar_Items_Have_Been_Removed(iUserIndex, False) '78

                            If Stop_Processing_This_User() = True Then
                                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                GoTo Move_Onto_The_Next_User
                            End If

                            Check_Which_ACT_Task_Items_Have_Been_Removed(iUserIndex)
                            ' 1477.

                            If Stop_Processing_This_User() = True Then
                                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                GoTo Move_Onto_The_Next_User
                            End If

                            'The email integration check list is only mounted if integration is enabled for sent and inbox emails.
                            If User_Database_Settings(iUserIndex).EmailIntegration.bolEmailIntegrationEnabled = True Then
                                Integrate_Emails(iUserIndex)
                            Else
                                'Skip. Email integration set to off.
                            End If
                        ' The group branch converts only the members of the user's configured ACT!
                        ' group. Only index 0 of guidGroupIDs is filled from strGroupID.
                        Case ContactFilterType.ConvertGroupsOnly
                            'Only convert a group of contacts so they can be synchronized with ACT.

                            Dim guidGroupIDs(1) As Guid
                            User_Database_Settings(iUserIndex).Statistics.dSyncContactsGroupBegin = Now()
                            User_Database_Settings(iUserIndex).Sync_Settings.dIntelligent_Updater_Contacts_Sync_Begin = Now() 'To avoi nasty subscript error. Can possibly later be changed to include everything.
                            User_Database_Settings(iUserIndex).Sync_Settings.dIntelligent_Updater_Calendar_Sync_Begin = Now() 'To avoi nasty subscript error. Can possibly later be changed to include everything.
                            bolPrivateOnly = False
                            ' A missing group ID stops the user before any group lookup.
                            If Len(User_Database_Settings(iUserIndex).strGroupID) = 0 Then
                                PCRM_Status_Handling_Module("Error on Processing Groups. Group is not defined for user: " & User_Database_Settings(iUserIndex).strACTUsername)
                                Set_Stop_Processing_This_User(True)
                                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                GoTo Move_Onto_The_Next_User
                            End If

                            strErrorString = "9945-d5"

                            ' An invalid contact folder skips the user without setting the stop
                            ' flag. bolProcessedInteractiveSync is still False, so no updater date
                            ' is written.
                            If User_Database_Settings(iUserIndex).bolContactsValidFolder = False Then
                                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                PCRM_Status_Handling_Module("Error on Processing Contact Group. The Outlook Contact folder for user: " & User_Database_Settings(iUserIndex).strACTUsername & ". Skipping this user. ")
                                GoTo Move_Onto_The_Next_User
                            End If

                            If User_Database_Settings(iUserIndex).bolCalendarActivitiesEnabled = False Then
                                PCRM_Status_Handling_Module("Warning on Processing Contacts Group: Calendar Folder Disabled.")
                            End If
                            If User_Database_Settings(iUserIndex).bolTodosActivitiesEnabled = False Then
                                PCRM_Status_Handling_Module("Warning on Processing Contacts Group: Tasks Folder Disabled")
                            End If


                            strErrorString = "9919-100"
                            PCRM_Status_Handling_Module("Getting the ACT! Framework and groups.")

                            strErrorString = "9919-101"

                            If Len(User_Database_Settings(iUserIndex).strGroupID) = 0 Then
                                PCRM_Status_Handling_Module("Converting a group with an empty Group ID for user: " & User_Database_Settings(iUserIndex).strACTUsernameLogin & ". Select the group id.")
                                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                GoTo Move_Onto_The_Next_User
                            End If

                            ' New Guid throws when strGroupID is not valid GUID text. That error
                            ' is caught by PROC_ERR and ends the run for all remaining users.
                            guidGroupIDs(0) = New Guid(User_Database_Settings(iUserIndex).strGroupID)

                            strErrorString = "9919-102"

                            Dim oGroupList As Act.Framework.Groups.GroupList = Nothing
                            Dim AGROUP As Act.Framework.Groups.Group = Nothing

                            strErrorString = "9919-103"
                            oGroupList = ACTFM.Groups.GetGroupsByID(Nothing, guidGroupIDs)
                            strErrorString = "99290109"
                            If oGroupList.Count > 0 Then
                                If DB_Level.iDB_Contacts_ACT_To_Outlook = True Then
                                    PCRM_Status_Handling_Module("Converting a group. Group Count: " & oGroupList.Count)
                                End If
                                ' With several results, the group is picked by comparing
                                ' ID.ToString with strGroupID. Guid.ToString gives lowercase
                                ' hyphenated text, so a stored ID in uppercase or in braces never
                                ' matches in this loop or in the fallback below.
                                If oGroupList.Count > 1 Then 'More then one group. Find the correct one.
                                    For iCounter = 0 To oGroupList.Count - 1
                                        If oGroupList.Item(iCounter).ID.ToString = User_Database_Settings(iUserIndex).strGroupID Then
                                            AGROUP = oGroupList.Item(iCounter)
                                            Exit For
                                        End If
                                    Next
                                    If AGROUP Is Nothing Then
                                        PCRM_Status_Handling_Module("Converting a group. Grouplist not found for user: " & User_Database_Settings(iUserIndex).strACTUsername)
                                        GoTo Move_Onto_The_Next_User
                                    End If
                                Else
                                    ' A single result is taken without comparing its ID.
                                    AGROUP = oGroupList.Item(0)
                                    strErrorString = "9921"
                                End If
                                'Get the group contacts which are active.
                                ACT_Contact_List = AGROUP.GetContacts(Nothing)
                            Else 'Group not found.
                                ' If the lookup by ID returned nothing, every group is read and
                                ' searched by ID, and then by trimmed name.
                                oGroupList = ACTFM.Groups.GetGroups(Nothing)
                                'Get all the groups but cycle through each group until the correct group ID is selected.

                                If oGroupList.Count > 0 Then
                                    For iCounter = 0 To oGroupList.Count - 1
                                        If oGroupList.Item(iCounter).ID.ToString = User_Database_Settings(iUserIndex).strGroupID Then
                                            AGROUP = oGroupList.Item(iCounter)
                                            Exit For
                                        End If
                                    Next
                                End If
                                ' Name matching trims both sides, so leading or trailing spaces in
                                ' strGroupName do not block the match.
                                If AGROUP Is Nothing Then
                                    'In this case look by name.
                                    If oGroupList.Count > 0 Then
                                        For iCounter = 0 To oGroupList.Count - 1
                                            If Trim(oGroupList.Item(iCounter).Name) = Trim(User_Database_Settings(iUserIndex).strGroupName) Then
                                                AGROUP = oGroupList.Item(iCounter)
                                                Exit For
                                            End If
                                        Next
                                    End If
                                    ' When neither ID nor name matches, the group end time is
                                    ' recorded and the user is skipped without the stop flag.
                                    If AGROUP Is Nothing Then
                                        PCRM_Status_Handling_Module("Process User Contacts. Group list returned 0 Groups. Group sync cancelled.")
                                        User_Database_Settings(iUserIndex).Statistics.dSyncContactsGroupEnd = Now()
                                        GoTo Move_Onto_The_Next_User
                                    End If
                                    'Get the contacts of the group found by name.
                                    ACT_Contact_List = AGROUP.GetContacts(Nothing)


                                Else
                                    'Get the group contacts which are active.
                                    ACT_Contact_List = AGROUP.GetContacts(Nothing)
                                End If
                            End If

                            ' Every path reaching here has assigned AGROUP, so only its Name can
                            ' be Nothing.
                            If AGROUP.Name Is Nothing Then
                                PCRM_Status_Handling_Module("Process User Contacts. Number of contacts: " & ACT_Contact_List.Count)
                            Else
                                PCRM_Status_Handling_Module("Process User Contacts. Number of contacts is group: " & AGROUP.Name & " is " & ACT_Contact_List.Count)
                            End If

                            If Stop_Processing_This_User() = True Then
                                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                GoTo Move_Onto_The_Next_User
                            End If

                            User_Database_Settings(iUserIndex).Statistics.dSyncContactsACT2OutlookBegin = Now()

                            PCRM_Status_Handling_Module("Process User Contacts for Group: Total Contacts: " & ACT_Contact_List.Count)
                            User_Database_Settings(iUserIndex).Statistics.dGroupsContactSyncBegin = Now()

                            ' Unless the Outlook contact folder was found empty and a forced
                            ' update is on, the group list is narrowed to the contacts placed in
                            ' Group_Contacts. In that forced case the whole group list is
                            ' converted as it is, unless bolGroupSyncActivityContacts is set.
                            If bolEmptyContactFolder = False Or Current_Database_Settings.bolIgnoreUpdateDates = False Then
                                Create_Contact_Last_Edit_Date_Array_From_Group_Contactlist(ACT_Contact_List, iUserIndex, User_Database_Settings(iUserIndex).bolGroupSyncActivityContacts)
                                ACT_Contact_List = ACTFM.Contacts.GetContactsByID(Nothing, Group_Contacts)
                            Else
                                If User_Database_Settings(iUserIndex).bolGroupSyncActivityContacts = True Then
                                    Create_Contact_Last_Edit_Date_Array_From_Group_Contactlist(ACT_Contact_List, iUserIndex, User_Database_Settings(iUserIndex).bolGroupSyncActivityContacts)
                                    ACT_Contact_List = ACTFM.Contacts.GetContactsByID(Nothing, Group_Contacts)
                                End If
                            End If

                            ' An empty list skips contact conversion but not the steps that
                            ' follow.
                            If ACT_Contact_List.Count > 0 Then
                                Convert_ALL_Database_Contacts(iUserIndex, False, Nothing)
                            End If

                            User_Database_Settings(iUserIndex).Statistics.dGroupsContactSyncEnd = Now()
                            PCRM_Status_Handling_Module("Finished Processing User Contacts for Group: Total Contacts: " & ACT_Contact_List.Count)

                            If Stop_Processing_This_User() = True Then
                                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                GoTo Move_Onto_The_Next_User
                            End If

                            'Run all activities in the Intelligent Updater.

                            'This code will convert all activities from linked contact via the master contact ID routine during
                            'the synchronization run.
                            If User_Database_Settings(iUserIndex).bolGroupSyncActivityContacts = True Then
                                If User_Database_Settings(iUserIndex).bolCalendarActivitiesEnabled = True Then
                                    'If user is synchronizing for calendar only or both then run the code below. If user does not select the calendar,
                                    'then calendar entries are skipped.
                                    Convert_ALL_Activities(iUserIndex, User_Database_Settings(iUserIndex).strACTUniqueID)
                                End If
                            End If

                            If Stop_Processing_This_User() = True Then
                                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                GoTo Move_Onto_The_Next_User
                            End If

                            User_Database_Settings(iUserIndex).Statistics.dSyncContactsACT2OutlookEnd = Now()

                            strErrorString = "9913-6-1"
                            If User_Database_Settings(iUserIndex).Sync_Settings.bolSyncContactsRemoveACTWhenRemovedInOutlook = True Then
                                Check_Which_Outlook_Contacts_Have_Been_Deleted(iUserIndex) '78
                            End If

                            If Stop_Processing_This_User() = True Then
                                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                GoTo Move_Onto_The_Next_User
                            End If

                            'Checking for contacts that have been deleted in ACT, but not Outlook.

                            strErrorString = "9913-6-2"
                            If User_Database_Settings(iUserIndex).Sync_Settings.bolSyncContactsRemoveOutlookWhenRemovedInACT = True Then
                                ' Without the activity-contacts option, deletions are checked
                                ' against the group members only. With it, the calendar matching
                                ' array is built first and the check covers group and activity
                                ' contacts. A group with no contacts skips this removal.
                                If User_Database_Settings(iUserIndex).bolGroupSyncActivityContacts = False Then
                                    ACT_Contact_List = AGROUP.GetContacts(Nothing)
                                    Check_Which_ACT_Contacts_Have_Been_Deleted_From_Contactlist(iUserIndex, ACT_Contact_List) '106, 176
                                Else
                                    ACT_Contact_List = AGROUP.GetContacts(Nothing)
                                    If ACT_Contact_List.Count = 0 Then
                                        PCRM_Status_Handling_Module("Group retrieval resulted on 0 contacts. Skipping contact removal.")
                                    Else
                                        If User_Database_Settings(iUserIndex).bolCalendarActivitiesEnabled = True Then
                                            Create_Calendar_Array_For_Group_And_Activities_Matching(iUserIndex, False, False)
                                        End If
                                        Check_Which_ACT_Contacts_Have_Been_Deleted_From_Group_And_Contact_Activity_List(iUserIndex, ACT_Contact_List)
                                    End If
                                End If
                            End If

                            If Stop_Processing_This_User() = True Then
                                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                GoTo Move_Onto_The_Next_User
                            End If

                            Check_Which_Outlook_Calendar_Have_Been_Deleted(iUserIndex)

                            strErrorString = "PCON-2944"

                            If Stop_Processing_This_User() = True Then
                                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                GoTo Move_Onto_The_Next_User
                            End If

                            Check_Which_Outlook_Tasks_Have_Been_Deleted(iUserIndex)

                            strErrorString = "PCON-83982"

                            If Stop_Processing_This_User() = True Then
                                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                GoTo Move_Onto_The_Next_User
                            End If

                            ' The group-only mode checks ACT! calendar and task removals against
                            ' AGROUP. The activity-contacts mode uses the general checks, with
                            ' True passed for the calendar check.
                            If User_Database_Settings(iUserIndex).bolGroupSyncActivityContacts = False Then
                                Check_Which_ACT_Calendar_Items_Have_Been_Removed_From_Group(iUserIndex, AGROUP) '78
                            Else
                                Check_Which_ACT_Calendar_Items_Have_Been_Removed(iUserIndex, True)
                            End If

                            'End of code for the Group List.

                            If Stop_Processing_This_User() = True Then
                                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                GoTo Move_Onto_The_Next_User
                            End If

                            If User_Database_Settings(iUserIndex).bolGroupSyncActivityContacts = False Then
                                Check_Which_ACT_Task_Items_Have_Been_Removed_From_Group(iUserIndex, AGROUP) '78
                            Else
                                Check_Which_ACT_Task_Items_Have_Been_Removed(iUserIndex)
                            End If

                            User_Database_Settings(iUserIndex).Statistics.dSyncContactsGroupEnd = Now()

                            If Stop_Processing_This_User() = True Then
                                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                GoTo Move_Onto_The_Next_User
                            End If

                            ' Only the group branch closes the three recordsets here. The other
                            ' branches leave them open until CLOSE_ROUTINE.
                            Close_Records(rstContactSyncDB)
                            Close_Records(rstActivitiesSyncDB)
                            Close_Records(rstTasksSyncDB)

                            PCRM_Status_Handling_Module("Processing Sync Options.")

                            'This code will process the Outlook to ACT! Synchronization functions.
                            If Stop_Processing_This_User() = True Then
                                GoTo Skip_Sync_Options_Setup
                            Else
                                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                            End If

                            If Stop_Processing_This_User() = True Then
                                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                GoTo Move_Onto_The_Next_User
                            End If

                            'The email integration check list is only mounted if integration is enabled for sent and inbox emails.
                            If User_Database_Settings(iUserIndex).EmailIntegration.bolEmailIntegrationEnabled = True Then
                                Integrate_Emails(iUserIndex)
                            Else
                                'Skip. Email integration set to off.
                            End If
                        ' Contacts are not exported; only activities are converted, followed by
                        ' the same four deletion checks and email integration as the other
                        ' branches.
                        Case ContactFilterType.ConvertOnlyCalendarAndTodos
                            'Do not update contact entries as deemed by the interated updater. Only create calendar entries.

                            'Activities from contacts which have been updated in ACT but which have not been updated recently should still be removed.
                            User_Database_Settings(iUserIndex).Sync_Settings.dIntelligent_Updater_Calendar_Sync_Begin = Now()
                            User_Database_Settings(iUserIndex).Statistics.dSyncAllActivitiesBegin = Now()
                            ' This filter is not email-only, so the setup block already mounted
                            ' the folders once. They are mounted again here before conversion.
                            Mount_All_Folders_And_Indexes_For_User(iUserIndex)
                            If Stop_Processing_This_User() = True Then
                                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                GoTo Move_Onto_The_Next_User
                            End If

                            'Version 1.305 addition. Non-baseline.
                            If User_Database_Settings(iUserIndex).bolCalendarActivitiesEnabled = False Then
                                PCRM_Status_Handling_Module("Warning on Processing Only Calendar and Tasks: Calendar Folder Disabled.")
                            End If
                            If User_Database_Settings(iUserIndex).bolTodosActivitiesEnabled = False Then
                                PCRM_Status_Handling_Module("Warning on Processing Only Calendar and Tasks: Tasks Folder Disabled")
                            End If
                            'Converting all activities since user only wants to convert appointments.

                            Convert_ALL_Activities(iUserIndex, User_Database_Settings(iUserIndex).strACTUniqueID)

                            'Checking for appointments in Outlook which have been deleted from ACT.
                            User_Database_Settings(iUserIndex).Statistics.dSyncAllActivitiesEnd = Now()
                            If Stop_Processing_This_User() = True Then
                                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                GoTo Move_Onto_The_Next_User
                            End If
                            ' Runs only after activity conversion, so appointments written in this
                            ' pass are already in Outlook when deletions are compared.
                            Check_Which_Outlook_Calendar_Have_Been_Deleted(iUserIndex) '78 

                            strErrorString = "PCON-2944"
                            If Stop_Processing_This_User() = True Then
                                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                GoTo Move_Onto_The_Next_User
                            End If

                            strErrorString = "PCON-83982"

                            Check_Which_Outlook_Tasks_Have_Been_Deleted(iUserIndex)
                            strErrorString = "PCON-83982-A"
                            If Stop_Processing_This_User() = True Then
                                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                GoTo Move_Onto_The_Next_User
                            End If

                            strErrorString = "PCON-83982-B"
                            Check_Which_ACT_Calendar_Items_Have_Been_Removed(iUserIndex, False)

                            If Stop_Processing_This_User() = True Then
                                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                GoTo Move_Onto_The_Next_User
                            End If

                            strErrorString = "PCON-83982-C"
                            Check_Which_ACT_Task_Items_Have_Been_Removed(iUserIndex)
                            'End of Processing.

                            If Stop_Processing_This_User() = True Then
                                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                GoTo Move_Onto_The_Next_User
                            End If

                            strErrorString = "PCON-83982-D"

                            'The email integration check list is only mounted if integration is enabled for sent and inbox emails.
                            If User_Database_Settings(iUserIndex).EmailIntegration.bolEmailIntegrationEnabled = True Then
                                Integrate_Emails(iUserIndex)
                            End If

                            strErrorString = "PCON-83982-E"
                        Case ContactFilterType.PrivateCalendarFolderSync
                            'Do not update contact entries as deemed by the interated updater. Only create calendar entries.

                            'Activities from contacts which have been updated in ACT but which have not been updated recently should still be removed.
                            User_Database_Settings(iUserIndex).Sync_Settings.dIntelligent_Updater_Calendar_Sync_Begin = Now()
                            User_Database_Settings(iUserIndex).Statistics.dSyncAllActivitiesBegin = Now()
                            Mount_All_Folders_And_Indexes_For_User(iUserIndex)
                            If Stop_Processing_This_User() = True Then
                                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                GoTo Move_Onto_The_Next_User
                            End If

                            If User_Database_Settings(iUserIndex).bolCalendarActivitiesEnabled = False Then
                                PCRM_Status_Handling_Module("Warning on Processing Private Calendar Folder: Calendar Folder Disabled.")
                            End If
                            If User_Database_Settings(iUserIndex).bolTodosActivitiesEnabled = False Then
                                PCRM_Status_Handling_Module("Warning on Processing Private Tasks: Tasks Folder Disabled")
                            End If

                            Convert_ALL_Activities(iUserIndex, User_Database_Settings(iUserIndex).strACTUniqueID)

                            'Checking for appointments in Outlook which have been deleted from ACT.
                            User_Database_Settings(iUserIndex).Statistics.dSyncAllActivitiesEnd = Now()

                            If Stop_Processing_This_User() = True Then
                                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                GoTo Move_Onto_The_Next_User
                            End If

                            Check_Which_Outlook_Calendar_Have_Been_Deleted(iUserIndex) '78

                            strErrorString = "PCON-2944"
                            If Stop_Processing_This_User() = True Then
                                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                GoTo Move_Onto_The_Next_User
                            End If

                            Check_Which_Outlook_Tasks_Have_Been_Deleted(iUserIndex) '1476
                            strErrorString = "PCON-83982"
                            If Stop_Processing_This_User() = True Then
                                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                GoTo Move_Onto_The_Next_User
                            End If

                            Check_Which_ACT_Calendar_Items_Have_Been_Removed(iUserIndex, False)

                            If Stop_Processing_This_User() = True Then
                                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                GoTo Move_Onto_The_Next_User
                            End If

                            Check_Which_ACT_Task_Items_Have_Been_Removed(iUserIndex)

                            If Stop_Processing_This_User() = True Then
                                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                GoTo Move_Onto_The_Next_User
                            End If

                            'The email integration check list is only mounted if integration is enabled for sent and inbox emails.
                            If User_Database_Settings(iUserIndex).EmailIntegration.bolEmailIntegrationEnabled = True Then 'The email integration check list is only mounted if integration is enabled for sent and inbox emails.
                                Integrate_Emails(iUserIndex)
                            Else
                                'Skip. Email integration set to off.
                            End If
                        ' Email-only users do nothing but email integration. When integration is
                        ' on, control goes to Skip_Sync_Options_Setup and skips the Outlook-to-ACT
                        ' import steps. When it is off, control goes to
                        ' OutlookExchangeSyncOptions, skipping the sync-options step and the date
                        ' write.
                        Case ContactFilterType.Process_Only_Email
                            strErrorString = "M-999-A3-9-1"
                            If Stop_Processing_This_User() = True Then
                                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                GoTo Move_Onto_The_Next_User
                            End If


                            strErrorString = "M-999-A3-9-2"
                            If User_Database_Settings(iUserIndex).EmailIntegration.bolEmailIntegrationEnabled = True Then 'The email integration check list is only mounted if integration is enabled for sent and inbox emails.
                                PCRM_Status_Handling_Module("Email Integration Enabled and Filter only. Integrating Emails...")
                                Integrate_Emails(iUserIndex)
                                GoTo Skip_Sync_Options_Setup
                            Else
                                'Skip. Email integration set to off.
                                PCRM_Status_Handling_Module("Email Integration Filter has been selected but Email Integration option has been disabled. Skipping Email Integration.")
                                GoTo OutlookExchangeSyncOptions
                            End If

                        ' The mashup branch needs calendar sync. It converts activities and then
                        ' checks only ACT! calendar removals, with no Outlook deletion or task
                        ' checks.
                        Case ContactFilterType.Calendar_Mashup
                            'Do not update contact entries as deemed by the interated updater. Only create calendar entries.

                            'Activities from contacts which have been updated in ACT but which have not been updated recently should still be removed.
                            User_Database_Settings(iUserIndex).Sync_Settings.dIntelligent_Updater_Calendar_Sync_Begin = Now()
                            User_Database_Settings(iUserIndex).Statistics.dSyncAllActivitiesBegin = Now()
                            Mount_All_Folders_And_Indexes_For_User(iUserIndex)
                            If Stop_Processing_This_User() = True Then
                                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                GoTo Move_Onto_The_Next_User
                            End If

                            If User_Database_Settings(iUserIndex).bolCalendarActivitiesEnabled = False Then
                                PCRM_Status_Handling_Module("Warning on Processing Calendar Mashup. Calendar Folder Disabled. Exiting")
                                ' A disabled calendar stops the user without marking it processed
                                ' here; the flag is set near the end of the loop instead.
                                Set_Stop_Processing_This_User(True)
                                GoTo Move_Onto_The_Next_User
                            End If

                            Convert_ALL_Activities(iUserIndex, User_Database_Settings(iUserIndex).strACTUniqueID)

                            'Checking for appointments in Outlook which have been deleted from ACT.
                            User_Database_Settings(iUserIndex).Statistics.dSyncAllActivitiesEnd = Now()
                            If Stop_Processing_This_User() = True Then
                                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                GoTo Move_Onto_The_Next_User
                            End If


                            ' The only deletion check in the mashup branch.
                            Check_Which_ACT_Calendar_Items_Have_Been_Removed(iUserIndex, False)

                            'End of Processing.

                            If Stop_Processing_This_User() = True Then
                                User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                                GoTo Move_Onto_The_Next_User
                            End If
                    End Select

                    ' Written here for branches that fall through, and written again after the
                    ' sync-options step, so the later value is the one that remains.
                    User_Database_Settings(iUserIndex).Statistics.dContactConversionEnd = Now()

                    'Must be at this point as sections that are skipped do not gather the ACT ID by ID. Thus the entry for ACT_ID is not caught.
                    If Stop_Processing_This_User() = True Then
                        User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                        GoTo Move_Onto_The_Next_User
                    End If

                    ' Forces a full garbage collection between the export phase and the
                    ' Outlook-to-ACT import phase.
                    System.GC.Collect()

                    strErrorString = "9913-6-4"
                    ' The import phase starts here: Outlook contacts added since the last pass are
                    ' brought into ACT!. It runs for every branch that falls through the Select.
                    Check_Which_Outlook_Contacts_Have_Been_Added(iUserIndex)
                    strErrorString = "PCON-2941"

                    If Stop_Processing_This_User() = True Then
                        User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                        GoTo Move_Onto_The_Next_User
                    End If

                    ' Outlook tasks are imported only when some activity type is routed to the
                    ' task folder for this user.
                    If Check_If_Any_Activity_Goes_To_Task_Folder(iUserIndex) = True Then
                        PCRM_Status_Handling_Module("Synchronizing Tasks.")
                        Check_Which_Outlook_Tasks_Have_Been_Added(iUserIndex) 'Cycle through the incomplete Outlook tasks to ACT.
                    End If

                    strErrorString = "PCON-2942"

                    If Stop_Processing_This_User() = True Then
                        User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                        GoTo Move_Onto_The_Next_User
                    End If

                    'Import Calendar Items only Sync for the User.

                    System.GC.Collect()
                    ' Outlook calendar items are imported only when calendar sync is on.
                    If User_Database_Settings(iUserIndex).bolCalendarActivitiesEnabled = True Then
                        'If user is importing only contacts,
                        'then skip past all calendar entries.
                        Check_Which_Outlook_Calendar_Have_Been_Added(iUserIndex)
                    End If

                    strErrorString = "PCON-2943"

' Email-only users with integration on, and stopped group users, land here directly and skip the
' import phase.
Skip_Sync_Options_Setup:
                    strErrorString = "PCON-2947"
                    User_Database_Settings(iUserIndex).Statistics.dSyncProcessingSyncOptionsBegin = Now()

                    ' The return value of the sync-options step is the only thing that sets
                    ' bolProcessedInteractiveSync, which later allows the intelligent-updater date
                    ' write.
                    If Stop_Processing_This_User() = False Then
                        bolProcessedInteractiveSync = Process_Or_Display_Synchronization_Actions(iUserIndex)
                    End If
                   
                    User_Database_Settings(iUserIndex).Statistics.dSyncProcessingSYncOptionsEnd = Now()
                    User_Database_Settings(iUserIndex).Statistics.dContactConversionEnd = Now()
                    ' Statistics are shown only for users that were not stopped; both outcomes
                    ' mark the user processed.
                    If Stop_Processing_This_User() = True Then
                        User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                    Else
                        strErrorString = "PCON-2948"
                        Display_User_Statistics(iUserIndex)
                        User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True
                        strErrorString = "PCON-2949"
                    End If
                End If

            End If

' Reached by every user that logged in successfully, whether it finished or jumped here early.
Move_Onto_The_Next_User:

            PCRM_Status_Handling_Module("Updating Intelligent Updater Date.")

            ' The updater date is written only when the user was not stopped and the sync-options
            ' step ran and returned True.
            If Stop_Processing_This_User() = False Then
                If bolProcessedInteractiveSync = True Then
                    Select Case User_Database_Settings(iUserIndex).iFilteringType
                        Case ContactFilterType.ConvertOnlyCalendarAndTodos
                            If User_Database_Settings(iUserIndex).bolCalendarActivitiesEnabled = True Or User_Database_Settings(iUserIndex).bolTodosActivitiesEnabled = True Then
                                'Only proceed if the user has Calendar and Todo processing enabled.
                                Update_Conversion_Date_And_Counter_For_User(iUserIndex, User_Database_Settings(iUserIndex).Sync_Settings.dIntelligent_Updater_Calendar_Sync_Begin, 0, Which_Intelligent_Updater_Field_To_Update.Calendar)
                            End If
                        Case ContactFilterType.PrivateCalendarFolderSync
                            If User_Database_Settings(iUserIndex).bolCalendarActivitiesEnabled = True Or User_Database_Settings(iUserIndex).bolTodosActivitiesEnabled = True Then
                                'Update only the calendar date in this case.
                                Update_Conversion_Date_And_Counter_For_User(iUserIndex, User_Database_Settings(iUserIndex).Sync_Settings.dIntelligent_Updater_Calendar_Sync_Begin, 0, Which_Intelligent_Updater_Field_To_Update.Calendar)
                            End If
                        Case Else
                            'Update the entire date portion.
                            Update_Conversion_Date_And_Counter_For_User(iUserIndex, User_Database_Settings(iUserIndex).Sync_Settings.dIntelligent_Updater_Contacts_Sync_Begin, 0, Which_Intelligent_Updater_Field_To_Update.All)
                    End Select

                End If
            End If

' Also reached directly when RDO failed to start or when email-only integration was disabled.
OutlookExchangeSyncOptions:
            PCRM_Status_Handling_Module("Checking Outlook Exchange Sync Options.")
            ' The Outlook-to-Exchange sync runs only for users on the Outlook transport and only
            ' when the database-level option is on.
            If User_Database_Settings(iUserIndex).iOutlookOrExchange = Transport_Options.Outlook Then
                If Current_Database_Settings.bolSyncOutlookToExchange = True Then
                    Synchronize_Outlook_With_Exchange(iUserIndex)
                End If
            End If

            strErrorString = "PCUON-1001"
            ' Cleanup runs only when a session exists. The session is always set to Nothing, but
            ' the COM object is released only when Outlook was not running and bolLeaveOutlookOpen
            ' is False.
            If RDOSession Is Nothing = False Then 'Release0.4.2
                strErrorString = "PCUON-1002"

                PCRM_Status_Handling_Module("Terminating RDO Session.")

                ' Resume Next here covers only the log-off status message; any error from it is
                ' cleared before normal handling resumes.
                If bolOutlookRunning = False Then
                    On Error Resume Next

                    strErrorString = "PCUON-1003"
                    PCRM_Status_Handling_Module("Logging Off Outlook.")

                    If Err.Number <> 0 Then
                        Err.Clear()
                    End If

                    On Error GoTo PROC_ERR

                    strErrorString = "PCUON-1004"
                    PCRM_Status_Handling_Module("Releasing RDO Session.")
                    If bolLeaveOutlookOpen = False Then
                        Release_Com_Object(RDOSession)
                    End If

                    strErrorString = "PCUON-1005"
                End If

                PCRM_Status_Handling_Module("Resetting RDO Session to Nothing.")
                ' RDOSession is cleared for every user, so the next user starts a new session in
                ' Start_RDO_Session.
                RDOSession = Nothing
                Dim oMapiUtils As Redemption.MAPIUtils = Nothing

                strErrorString = "PCUON-1006"
                PCRM_Status_Handling_Module("Creating RDO Cleanup.")
                ' A separate MAPIUtils object is created only to call Cleanup. Any error from
                ' Cleanup is ignored, and the object is dropped afterwards. If creation fails, no
                ' cleanup is done for this user.
                If Create_RDO_Mapi_Utils(User_Database_Settings(iUserIndex).iOutlookOrExchange, oMapiUtils) = True Then
                    strErrorString = "PCUON-1007"

                    On Error Resume Next
                    'Once per user. Per cycle being called once per iteration of the sync.
                    oMapiUtils.Cleanup()

                    If Err.Number <> 0 Then
                        Err.Clear()
                    End If

                    On Error GoTo PROC_ERR
                    strErrorString = "PCUON-1008"

                    oMapiUtils = Nothing
                End If
            End If

            PCRM_Status_Handling_Module("Checking User Processing Option")

            strErrorString = "PCUON-1009"

            ' An external stop ends the loop before this user's processed flag and the detection
            ' reset below run. Control then continues to CLOSE_ROUTINE.
            If Stop_Processing_Users() = True Then
                PCRM_Status_Handling_Module("Warning: Process User Contacts. External Stop Processing Encountered....")
                Exit For
            End If


            strErrorString = "PCUON-1011"
            ' Every user reaching this point is marked processed, including users skipped by jumps
            ' that did not set the flag themselves.
            User_Database_Settings(iUserIndex).bolThisUserHasBeenProcessed = True

            ' Only an override set by folder detection is undone here. An override coming from
            ' bolCheckConsistency or bolUpdateOnlyContactBodyText stays in
            ' Current_Database_Settings for the following users.
            If bolEmptySyncFolderGroup = True Then
                Current_Database_Settings.bolIgnoreUpdateDates = False
                bolEmptySyncFolderGroup = False
            End If
        Next

        strErrorString = "9927"

' Normal completion and PROC_ERR both end here, so the three snapshot recordsets are closed on
' both paths.
CLOSE_ROUTINE:
        PCRM_Status_Handling_Module("Closing Index Records for User.")

        Close_Records(rstContactSyncDB)
        Close_Records(rstActivitiesSyncDB)
        Close_Records(rstTasksSyncDB)
        Exit Sub

' Logs the last progress code with the error text. The error handler sits outside the user loop,
' so an error in one user ends the run for all later users.
PROC_ERR:
        PCRM_Status_Handling_Module("Error at Process User Contacts: " & strErrorString & " Error Description:" & Err.Description)
        ' Resume CLOSE_ROUTINE clears the error state and closes the recordsets. The per-user RDO
        ' release steps are not on this path.
        Resume CLOSE_ROUTINE

    End Sub

End Module
