Imports ADODB

Partial Module Database_Access_Routines
    '           Database Access Routines Code Module
    '
    '   Contained here are functions and subs that
    '   provide specialised routines to put record
    '   data into various variables for later 
    '   data exchange between applications.
    '
    '   Dependencies: 
    '       Database_Access_Routines - Variable-Declarations.vb
    '           Module-Level Variable Declarations
    '
    Sub Get_Database_Settings_Into_Record_Directly_From_Database()
        ' Get_Database_Settings_Into_Record_Directly_From_Database
        '
        ' - if using this sub then there is no need to open
        '   or close the database and settings table in the
        '   calling routine as it is handles within this sub.
        '
        '   Gets settings from table Database_Setting
        '   - table has to contain at least one record for
        '     sync to work - is normally populated by using
        '     the Sync Wizard.
        '
        rstDatabaseSettings = New Recordset

        ' rstDatabaseSettings is module-level. It is opened here and closed below, so callers do
        ' not manage it.
        On Error GoTo Err_Handler
        Call Open_Records("Database_Setting", CursorTypeEnum.adOpenDynamic, "Get_Database_Settings_Into_Record", rstDatabaseSettings)

        With rstDatabaseSettings
            ' Only the current (first) record is read. With an empty table, every table setting
            ' keeps its previous value, but the registry settings below are still loaded.
            If .RecordCount > 0 Then
                ' Sets Database Path
                Current_Database_Settings.strDatabasePath = Check_For_Null_String(.Fields("Database").Value)

                Current_Database_Settings.strAdminUsername = CStr(.Fields("Username").Value)

                ' Only a non-empty stored password is decrypted. An empty one gives an empty
                ' password.
                If Len(rstDatabaseSettings.Fields("Password").Value) > 0 Then
                    ' Decrypt the password
                    Current_Database_Settings.strAdminPassword = MyEncryptor.DecryptData(CStr(rstDatabaseSettings.Fields("Password").Value))
                Else
                    Current_Database_Settings.strAdminPassword = ""
                End If

                ' Load the setting for Clearing Records before updating them
                Current_Database_Settings.bolClearRecordBeforeUpdate = CBool(rstDatabaseSettings.Fields("Clear_Before_Update").Value)

                ' Load the settings for merging the phone numbers in the
                ' contacts record
                Current_Database_Settings.bolMergePhoneNumbers = CBool(rstDatabaseSettings.Fields("Add_Phone_Extension").Value)
                Current_Database_Settings.strExtensionPhone = Check_For_Null_String(.Fields("Phone_Extension_To_Add").Value)

                ' Load the settings for merging the country code into
                ' phone numbers
                Current_Database_Settings.bolAddCountryCode = CBool(rstDatabaseSettings.Fields("Add_Country_Code").Value)
                Current_Database_Settings.strExcludeCountryCode = Check_For_Null_String(.Fields("Country_Code").Value)
                ' The default country code comes from the registry, not the settings table.
                Current_Database_Settings.strDefaultCountryCode = Get_Application_Registry_Data(63)

                ' Load the setting for removing area code leading zeroes and exceptions to the
                ' rule
                Current_Database_Settings.bolRemoveAreaCodeLeadingZeroes = CBool(rstDatabaseSettings.Fields("Remove_Area_Code_Leading_Zeroes").Value)
                Current_Database_Settings.strRemoveAreaCodeLeadingZeroesException = Get_Country_Codes_From_List(CStr(.Fields("Remove_Area_Code_Leading_Zeroes_Exceptions").Value))

                ' Load the setting for the use of company surname
                Current_Database_Settings.bolUseCompanyName = CBool(rstDatabaseSettings.Fields("Use_Company_Name").Value)

                ' Load the setting for the Primary Contacts Header
                Current_Database_Settings.strPrimaryContactsHeading = Check_For_Null_String(.Fields("PrimaryContactsHeader").Value)

                ' Load the setting for the Sales Opportunities Header
                Current_Database_Settings.strSalesHeading = Check_For_Null_String(.Fields("SalesOpportunitiesHeader").Value)

                ' Load the setting for the Notes Header
                Current_Database_Settings.strNotesHeading = Check_For_Null_String(.Fields("NotesHeader").Value)

                ' Load the setting for the History Header
                Current_Database_Settings.strHistoryHeading = Check_For_Null_String(.Fields("HistoryHeader").Value)

                ' Load the setting for inserting the Notes Owner at the beginning
                ' of newly created contacts
                Current_Database_Settings.bolAddNotesOwner = CBool(rstDatabaseSettings.Fields("Add_Notes_Owner").Value)

                ' Load the setting for the Notes Marker string that separtes new notes
                ' from old notes in the history table
                Current_Database_Settings.strNotesMarker = Check_For_Null_String(.Fields("HistoryNotesDelimiter").Value)

                ' Load the setting for the Secondary Contacts Header
                Current_Database_Settings.strSecondaryContactsHeading = Check_For_Null_String(.Fields("SecondaryContactsHeader").Value)

                ' Load the settings for sync/no-sync on Activities from Outlook Calendar and
                ' Outlook Tasks sources - includes for no categories, the database flag,
                ' and the selected items
                Current_Database_Settings.iACTCalendarCategoriesSetting = CInt(rstDatabaseSettings.Fields("iACTCalendarCategoriesSelection").Value)
                Current_Database_Settings.iACTTasksCategoriesSetting = CInt(rstDatabaseSettings.Fields("iACTTasksCategoriesSelection").Value)

                ' Load the setting for the database record that determine s if Groups are letter converted to Categories
                Current_Database_Settings.iConvertGroupsToCategories = CInt(rstDatabaseSettings.Fields("Groups_Into_Outlook_Categories").Value)

                ' Holds the setting that determines if an area code should be inserted into the
                ' phone fields that only have a pseudo-area code inserted: e.g. (04) or (02) etc.
                Current_Database_Settings.bolAreaCodeDefaultEnabled = CBool(rstDatabaseSettings.Fields("bolUseDefaultAreaCode").Value)
                Current_Database_Settings.strAreaCodeToUse = Check_For_Null_String(.Fields("DefaultAreaCode").Value)

                ' Holds the setting to say whether the sync is to also syn
                ' the ACT calendar history tag back into the tag
                Current_Database_Settings.bolReverseSyncCalTasksIntoHistory = CBool(rstDatabaseSettings.Fields("EnableReverseSyncOfCalTasksIntoHistory").Value)

                ' Holds the setting for what keyword to search for when doing the
                ' reverse sync of calls, meetings and tasks
                Current_Database_Settings.strReverseSyncCalTasksKeyword = Check_For_Null_String(.Fields("ReverseSyncOfCalTasksKeyword").Value)

                ' Holds the name of the default calendar type that should be associated with the
                ' history when it is being reverse sync'd
                Current_Database_Settings.strReverseDefaultCalendarTypeName = Check_For_Null_String(.Fields("ReverseDefaultCalendarType").Value)

                ' Holds the name of the default task type that should be associated with the
                ' history when it is being reverse sync'd
                Current_Database_Settings.strReverseDefaultTaskTypeName = Check_For_Null_String(.Fields("ReverseDefaultTaskType").Value)

                ' Holds the settings that determine what action should take place when an
                ' ACT calendar event is cleared in Outlook
                Current_Database_Settings.iCalendarClearedAction = CInt(.Fields("CalendarActionWhenCleared").Value)
                Current_Database_Settings.strCalendarClearedTag = Check_For_Null_String(.Fields("CalendarActionTag").Value)

                ' Holds the settings that determine what action should take place when an
                ' ACT task is cleared in Outlook
                Current_Database_Settings.iTaskClearedAction = CInt(.Fields("TaskActionWhenCleared").Value)
                Current_Database_Settings.strTaskClearedTag = Check_For_Null_String(.Fields("TaskActionTag").Value)

                ' Load the setting for the Contact Fields Header
                Current_Database_Settings.strContactFieldsHeader = Check_For_Null_String(.Fields("FieldsHeader").Value)

                ' Holds the setting about whether a tag should be placed in the History of the
                ' ACT Contacts that deterimine the record as a Create record
                Current_Database_Settings.bolCreateHistoryEnabled = CBool(rstDatabaseSettings.Fields("EnableCreateHistoryEntry").Value)
                Current_Database_Settings.strCreateHistoryKeyword = Check_For_Null_String(.Fields("CreateHistoryEntryKeyword").Value)
                Current_Database_Settings.bolCreateNoteEnabled = CBool(rstDatabaseSettings.Fields("EnableCreateNoteEntry").Value)
                Current_Database_Settings.strCreateNoteKeyword = Check_For_Null_String(.Fields("CreateNoteEntryKeyword").Value)

                ' Get Address Settings
                Current_Database_Settings.strBusinessAddress.strAddress1Field = Check_For_Null_String(.Fields("BusinessAddressStreet1Field").Value)
                Current_Database_Settings.strBusinessAddress.strAddress2Field = Check_For_Null_String(.Fields("BusinessAddressStreet2Field").Value)
                Current_Database_Settings.strBusinessAddress.strAddress3Field = Check_For_Null_String(.Fields("BusinessAddressStreet3Field").Value)
                Current_Database_Settings.strBusinessAddress.strAddressCity = Check_For_Null_String(.Fields("BusinessAddressCityField").Value)
                Current_Database_Settings.strBusinessAddress.strAddressState = Check_For_Null_String(.Fields("BusinessAddressStateField").Value)
                Current_Database_Settings.strBusinessAddress.strAddressPostalCode = Check_For_Null_String(.Fields("BusinessAddressPostalCodeField").Value)
                Current_Database_Settings.strBusinessAddress.strAddressCountry = Check_For_Null_String(.Fields("BusinessAddressCountryField").Value)

                Current_Database_Settings.strHomeAddress.strAddress1Field = Check_For_Null_String(.Fields("HomeAddressStreet1Field").Value)
                Current_Database_Settings.strHomeAddress.strAddress2Field = Check_For_Null_String(.Fields("HomeAddressStreet2Field").Value)
                Current_Database_Settings.strHomeAddress.strAddress3Field = Check_For_Null_String(.Fields("HomeAddressStreet3Field").Value)
                Current_Database_Settings.strHomeAddress.strAddressCity = Check_For_Null_String(.Fields("HomeAddressCityField").Value)
                Current_Database_Settings.strHomeAddress.strAddressState = Check_For_Null_String(.Fields("HomeAddressStateField").Value)
                Current_Database_Settings.strHomeAddress.strAddressPostalCode = Check_For_Null_String(.Fields("HomeAddressPostalCodeField").Value)
                Current_Database_Settings.strHomeAddress.strAddressCountry = Check_For_Null_String(.Fields("HomeAddressCountryField").Value)

                Current_Database_Settings.strOtherAddress.strAddress1Field = Check_For_Null_String(.Fields("OtherAddress1Field").Value)
                Current_Database_Settings.strOtherAddress.strAddress2Field = Check_For_Null_String(.Fields("OtherAddress2Field").Value)
                Current_Database_Settings.strOtherAddress.strAddress3Field = Check_For_Null_String(.Fields("OtherAddress3Field").Value)
                Current_Database_Settings.strOtherAddress.strAddressCity = Check_For_Null_String(.Fields("OtherAddressCityField").Value)
                Current_Database_Settings.strOtherAddress.strAddressState = Check_For_Null_String(.Fields("OtherAddressStateField").Value)
                Current_Database_Settings.strOtherAddress.strAddressPostalCode = Check_For_Null_String(.Fields("OtherAddressPostalCodeField").Value)
                Current_Database_Settings.strOtherAddress.strAddressCountry = Check_For_Null_String(.Fields("OtherAddressCountryField").Value)

                ' Get holding field for Outlook private flags
                Current_Database_Settings.iOutlookPrivateFlagField = CInt(rstDatabaseSettings.Fields("OutlookPrivateFlagField").Value)

                ' Holds the settings about marking emails that have 
                ' "Undelivered Mail Returned" records
                Current_Database_Settings.iBounceEmailFieldAction = CInt(rstDatabaseSettings.Fields("iBounceWhatToDoWhenBounce").Value)
                Current_Database_Settings.strBouncedFieldID = CStr(rstDatabaseSettings.Fields("strBounceFieldToSetID").Value)
                Current_Database_Settings.strBouncedFieldIDValue = CStr(rstDatabaseSettings.Fields("strBounceFieldToSetValue").Value)

                ' Holds the Username settings
                ' if err occurred, Add Username Fullstop field setting does not exist
                On Error Resume Next
                ' If the column is missing or its value cannot be converted, the setting falls
                ' back to False.
                Current_Database_Settings.bolUsernameInsertDotBetweenLetters = CBool(.Fields("AddUsernameFullstop").Value)
                If Err.Number <> 0 Then
                    Err.Clear()
                    Current_Database_Settings.bolUsernameInsertDotBetweenLetters = False
                End If

                ' Email Integration Settings
                Current_Database_Settings.bolEmailAttachmentsAtBeginningOfText = CBool(rstDatabaseSettings.Fields("bolExtra1").Value)
                Current_Database_Settings.bolEmailAttachmentsListException = CBool(rstDatabaseSettings.Fields("bolExtra2").Value)
                Current_Database_Settings.bolEmailBodyTextEmailDetailsHeader = CBool(rstDatabaseSettings.Fields("bolExtra3").Value)
                ' An enabled exception list with no text is switched off. After this block the
                ' flag is only True when a parsed list was stored.
                If Current_Database_Settings.bolEmailAttachmentsListException Then
                    Dim strExceptions As String = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("strExtra2").Value)
                    If Len(strExceptions) > 0 Then
                        Current_Database_Settings.strEmailAttachmentsExceptionFileExtension = Parse_Email_Exceptions(strExceptions)
                    Else
                        Current_Database_Settings.bolEmailAttachmentsListException = False
                    End If
                End If
                Current_Database_Settings.iEmailIntegrationStrategy = Check_For_DBNull_Number_No_Value(rstDatabaseSettings.Fields("iEmailAttachmentStrategy"))
                Current_Database_Settings.strEmailIntegrationStrategyPath = Check_For_DBNull_String_No_Value(rstDatabaseSettings.Fields("strEmailAttachmentsStrategy"))

                ' Cloud Email Integration Settings
                Current_Database_Settings.bolEmailIntegrationCloudEnabled = CBool(rstDatabaseSettings.Fields("bolEmailAttachmentReplaceRootForCloud").Value)
                Current_Database_Settings.strEmailIntegrationCloudRootPath = CStr(rstDatabaseSettings.Fields("strEmailAttachmentsCloudReplacement").Value)
            End If
        End With

        ' The settings recordset is closed before the registry reads, so nothing below uses it.
        Call Close_Records(rstDatabaseSettings)

        ' Get Recurring Event Exception Enable/Disable
        On Error Resume Next
        ' On a read or conversion failure the setting falls back to False. Nothing is written back
        ' to the registry.
        Current_Database_Settings.bolRecurringEventExceptionComparer = CBool(Get_Application_Registry_Data(67))
        If Err.Number <> 0 Then
            Current_Database_Settings.bolRecurringEventExceptionComparer = False
            Err.Clear()
        End If

        ' Get Recurrence Frequency Sync Enabled
        On Error Resume Next
        Current_Database_Settings.bolRecurringFrequencySyncEnabled = CBool(Get_Application_Registry_Data(68))
        If Err.Number <> 0 Then
            Current_Database_Settings.bolRecurringFrequencySyncEnabled = False
            Err.Clear()
        End If
        ' Get Recurrence Frequency Setting
        On Error Resume Next
        ' On failure the frequency setting falls back to 0.
        Current_Database_Settings.iRecurringFrequencySetting = CInt(Get_Application_Registry_Data(69))
        If Err.Number <> 0 Then
            Current_Database_Settings.iRecurringFrequencySetting = 0
            Err.Clear()
        End If

        ' Get Recurrence Frequency Current Setting
        On Error Resume Next
        ' Only a value that was read successfully is decremented. The fallback 0 is not. For
        ' example, a stored 3 becomes 2.
        Current_Database_Settings.iRecurringFrequencyCurrentSetting = CInt(Get_Application_Registry_Data(66))
        If Err.Number <> 0 Then
            Current_Database_Settings.iRecurringFrequencyCurrentSetting = 0
            Err.Clear()
        Else
            ' The recurrence frequency setting is zero based but the Act Calendar settings dialog
            '   uses a 1 based index.  So for 32-bit to 64-bit conversion.
            '
            Current_Database_Settings.iRecurringFrequencyCurrentSetting -= 1
        End If

        On Error Resume Next
        ' A missing or unreadable value leaves Outlook-to-Exchange sync off.
        Current_Database_Settings.bolSyncOutlookToExchange = CBool(Get_Application_Registry_Data(362))
        If Err.Number <> 0 Then
            Err.Clear()
            Current_Database_Settings.bolSyncOutlookToExchange = False
        End If
        On Error Resume Next
        ' A missing or unreadable value leaves RTF to text conversion turned on.
        Current_Database_Settings.bolDisableRTFToTextConversion = CBool(Get_Application_Registry_Data(407))
        If Err.Number <> 0 Then
            Err.Clear()
            Current_Database_Settings.bolDisableRTFToTextConversion = False
        End If

        On Error Resume Next
        Current_Database_Settings.bolDiableEmailIntegrationCheck = CBool(Get_Application_Registry_Data(355))
        If Err.Number <> 0 Then
            Err.Clear()
            Current_Database_Settings.bolDiableEmailIntegrationCheck = False
            ' The default is also written back to the registry, so later reads find a valid value.
            ' The recurrence settings above only fall back to False or 0 in memory.
            Set_Registry_Data(355, False)
        End If

        On Error GoTo Err_Handler
        On Error Resume Next
        bolUseFindInstedOfSeek = CBool(Get_Application_Registry_Data(513))
        If Err.Number <> 0 Then
            Err.Clear()
            bolUseFindInstedOfSeek = False
            ' As above, the default False is saved so the registry holds a readable value from now
            ' on.
            Set_Registry_Data(513, False)
        End If

        On Error GoTo Err_Handler
        On Error Resume Next
        ' A missing or unreadable value means Outlook activities are brought in whatever the
        ' owner.
        Current_Database_Settings.bolOnlyBringOutlookActivitiesWhenUserIsOwner = CBool(Get_Application_Registry_Data(512))
        If Err.Number <> 0 Then
            Err.Clear()
            Current_Database_Settings.bolOnlyBringOutlookActivitiesWhenUserIsOwner = False
        End If
        Err.Clear()

        On Error Resume Next
        ' The timeout value is only read when the flag itself converted. If the flag fails,
        ' iActTimeoutValue is not set here. If the flag reads as False, the value is still loaded.
        Current_Database_Settings.bolActTimeoutEnabled = CBool(Get_Application_Registry_Data(520))
        If Err.Number <> 0 Then
            Err.Clear()
            Current_Database_Settings.bolActTimeoutEnabled = False
        Else
            Current_Database_Settings.iActTimeoutValue = CInt(Get_Application_Registry_Data(521))
        End If

        ' From here errors go to Err_Handler again, so the offset reads below rely on the numeric
        ' check before each CInt.
        On Error GoTo Err_Handler

        ' Holds the setting that struklks the E-Mail Integration AutoSync Offset
        If Not IsNumeric(Get_Application_Registry_Data(540)) Then Set_Registry_Data(540, 12)
        ' A non-numeric value is first replaced in the registry by 12, so CInt reads the default.
        ' The offset is kept negative, for example 12 gives -12.
        iEmailIntegrationInboxOffset = CInt(Get_Application_Registry_Data(540))
        iEmailIntegrationInboxOffset = iEmailIntegrationInboxOffset * -1
        If Not IsNumeric(Get_Application_Registry_Data(541)) Then Set_Registry_Data(541, 0)
        ' Same pattern with a default of 0. A stored 5 gives -5.
        iEmailIntegrationSentItemsOffset = CInt(Get_Application_Registry_Data(541))
        iEmailIntegrationSentItemsOffset = iEmailIntegrationSentItemsOffset * -1

        ' Holds the setting for the Folder Detection
        On Error Resume Next
        ' If this value cannot be converted, folder detection is enabled with a limit of 0.5.
        Dim Temp_Folder_Detection_Enable As Object = CBool(Get_Application_Registry_Data(350))
        If Err.Number <> 0 Then
            Err.Clear()
            Current_Database_Settings.bolFolderDetectionEnabled = True
            Current_Database_Settings.FolderDetectionPercentageLimit = 0.5
        Else
            Current_Database_Settings.bolFolderDetectionEnabled = CBool(Temp_Folder_Detection_Enable)
            ' The limit is only read when detection is enabled. When disabled,
            ' FolderDetectionPercentageLimit keeps whatever value it already had.
            If Temp_Folder_Detection_Enable = True Then
                Dim dblFolderLimit As Double = CDbl(Get_Application_Registry_Data(351))
                If Err.Number <> 0 Then
                    Err.Clear()
                    Current_Database_Settings.FolderDetectionPercentageLimit = 0.5
                Else
                    If IsNumeric(dblFolderLimit) Then
                        ' The registry holds a percentage and the setting holds a fraction, for
                        ' example 50 gives 0.5.
                        Current_Database_Settings.FolderDetectionPercentageLimit = dblFolderLimit / 100
                    Else
                        Current_Database_Settings.FolderDetectionPercentageLimit = 0.5
                    End If
                End If
            End If
        End If

        ' Holds the settings that deals with debug options
        If Get_Application_Registry_Data(401) = "" Then
            bolActivity_Single_Activity_Debug = False
        Else
            bolActivity_Single_Activity_Debug = CBool(Get_Application_Registry_Data(401))
            ' The ID is item 1 of the coded string in 400, and it must parse as a GUID. Resume
            ' Next is active here, so a bad value does not stop the sub.
            strActivity_Single_Debug_ID = Get_Item_From_Coded_String(Get_Application_Registry_Data(400), 1)
            guidActivity_Single_Debug_GUID = New Guid(strActivity_Single_Debug_ID)
        End If

        On Error GoTo Err_Handler
        ' The per-area debug flags are only loaded when a debug username is set. Otherwise they
        ' keep their previous values. Each flag is False when its value is empty or cannot be
        ' converted.
        If Len(Get_Application_Registry_Data(110)) > 0 Then

            ' Holds the name of the PCRM User that the debug items are being filtered by
            Current_Database_Settings.strDebugUsername = Get_Application_Registry_Data(110)
            If Len(Get_Application_Registry_Data(111)) = 0 Then
                Current_Database_Settings.bolDebugUsernameContacts = False
            Else
                ' Resume Next is limited to this one conversion, and Err_Handler is restored
                ' straight after it.
                On Error Resume Next
                Current_Database_Settings.bolDebugUsernameContacts = CBool(Get_Application_Registry_Data(111))
                If Err.Number <> 0 Then
                    Err.Clear()
                    Current_Database_Settings.bolDebugUsernameContacts = False
                End If
                On Error GoTo Err_Handler
            End If

            If Len(Get_Application_Registry_Data(112)) = 0 Then
                Current_Database_Settings.bolDebugUsernameCalendar = False
            Else
                On Error Resume Next
                Current_Database_Settings.bolDebugUsernameCalendar = CBool(Get_Application_Registry_Data(112))
                If Err.Number <> 0 Then
                    Err.Clear()
                    Current_Database_Settings.bolDebugUsernameCalendar = False
                End If
                On Error GoTo Err_Handler
            End If

            If Len(Get_Application_Registry_Data(113)) = 0 Then
                Current_Database_Settings.bolDebugUsernameTasks = False
            Else
                On Error Resume Next
                Current_Database_Settings.bolDebugUsernameTasks = CBool(Get_Application_Registry_Data(113))
                If Err.Number <> 0 Then
                    Err.Clear()
                    Current_Database_Settings.bolDebugUsernameTasks = False
                End If
                On Error GoTo Err_Handler
            End If

            If Len(Get_Application_Registry_Data(115)) = 0 Then
                Current_Database_Settings.bolDebugUsernameForceUpdate = False
            Else
                On Error Resume Next
                Current_Database_Settings.bolDebugUsernameForceUpdate = CBool(Get_Application_Registry_Data(115))
                If Err.Number <> 0 Then
                    Err.Clear()
                    Current_Database_Settings.bolDebugUsernameForceUpdate = False
                End If
                On Error GoTo Err_Handler
            End If

            If Len(Get_Application_Registry_Data(119)) = 0 Then
                Current_Database_Settings.bolDebugUsernameEmail = False
            Else
                On Error Resume Next
                Current_Database_Settings.bolDebugUsernameEmail = CBool(Get_Application_Registry_Data(119))
                If Err.Number <> 0 Then
                    Err.Clear()
                    Current_Database_Settings.bolDebugUsernameEmail = False
                End If
                On Error GoTo Err_Handler
            End If

        End If

        ' Setup the History Filtering Criteria
        ' - generates an array for later comparison of records
        '   in the ACT History Table ( = Outlook Activities)
        Dim rstHistoryFilters As Recordset = New Recordset
        Dim strHistoryFiltersSQL As String = "Select * from HistoryFilter2 Where ([HistoryFilter2.HistoryEnabled] = True);"
        ' Cursor type 3 is adOpenStatic, whose RecordCount is the real row count. The loop below
        ' runs exactly RecordCount times and depends on that.
        Call Open_Records(strHistoryFiltersSQL, ADODB.CursorLocationEnum.adUseClient, "Get DB2-1", rstHistoryFilters)

        With rstHistoryFilters
            If Not .EOF Then
                ' ReDim with RecordCount gives RecordCount + 1 slots. Only the first RecordCount
                ' are filled, and the spare slot keeps 0 at the end, outside the sort. Use
                ' iTotalHistoryEnabledFilter, not the array length, as the count of loaded
                ' filters.
                ReDim History_Enabled_Filter(.RecordCount)
                iTotalHistoryEnabledFilter = .RecordCount
                Dim i As Integer

                For i = 0 To iTotalHistoryEnabledFilter - 1
                    History_Enabled_Filter(i) = CInt(.Fields("HistoryTypeID").Value)
                    Call .MoveNext()
                Next
                ' The IDs are sorted ascending so later lookups can rely on the order.
                Array.Sort(History_Enabled_Filter, 0, iTotalHistoryEnabledFilter)
            Else
                ' With no enabled history type, a one-slot array and a count of 0 are left for
                ' later code.
                ReDim History_Enabled_Filter(0)
                iTotalHistoryEnabledFilter = 0
            End If

        End With
        ' The filter recordset is closed before the global arrays are built from other sources.
        Call Close_Records(rstHistoryFilters)

        ' set upGlobal_Array_Of_Fields_To_Convert
        '   - Used to hold all the field values by which
        '     a match can occur for an existing Company/Custom1
        '     record
        Call Setup_Global_Array_Of_Fields_To_Convert()

        ' Setup the Array of Bounced Emial Tests
        Call Setup_Bounced_Emails_Lists()

        ' Setup Inbox Exceptions
        Call Setup_Inbox_Exceptions()

        ' Set up Sent Items Exceptions
        Call Setup_Sent_Items_Exceptions()

        ' initial creation of post action array
        ReDim Activities_Post_Action_List(0)
        ' The post action list is reset to one empty slot with a count of 0 each time settings are
        ' loaded, so entries from an earlier load do not carry over.
        Total_Activities_Post_Action = 0

    Exit_Here:
        Exit Sub

    ' Any error raised while On Error GoTo Err_Handler is active ends the sub here. Settings after
    ' that point keep their earlier values, and the array setup calls and the post action reset
    ' are skipped.
    Err_Handler:
        Call Close_Records(rstDatabaseSettings)
        Call PCRM_Status_Handling_Module("Error on Get_Database_Settings_Into_Record_Directly_From_Database. Error: " &
                                         Err.Description)
        Resume Exit_Here
    End Sub

End Module
