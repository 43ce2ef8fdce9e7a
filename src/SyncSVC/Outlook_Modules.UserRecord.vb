' Reads Outlook item values and per-user sync settings for the service. Get_Outlook_Date_Field and
' Get_Outlook_User_Field read a named date property or a named user property from an Outlook or
' Redemption item. On failure they return a fixed date or an empty string instead of raising.
' Copy_User_Record_To_User_Record_Array copies one settings row from an ADODB recordset into a
' slot of the shared User_Database_Settings array. When that row's conversion type is
' Calendar_Mashup, it calls Copy_Contact_Mashup_For_User, which fills the same slot's mashup
' arrays from CalendarMashupMainDB.
Imports Act.Framework.Activities

Imports Redemption

Partial Module Outlook_Modules

    ''' <summary>
    ''' Maps a property name to a late-bound read on OutlookItem, so the item only needs the named
    ''' member. Names outside the list are logged through PCRM_Status_Handling_Module. Any error
    ''' during the read, such as a missing member or a value that CDate cannot convert, jumps to
    ''' GODF_Error, and the function returns 1/1/4501 instead of raising.
    ''' </summary>
    Public Function Get_Outlook_Date_Field(ByRef strOutlookField As String, ByRef OutlookItem As Object) As Date
        On Error GoTo GODF_Error
        Dim dt1 As Date

        Select Case strOutlookField
            Case "Anniversary"
                dt1 = CDate(OutlookItem.Anniversary)
            Case "Birthday"
                dt1 = CDate(OutlookItem.Birthday)
            Case "CreationTime"
                dt1 = CDate(OutlookItem.CreationTime)
            Case "DueDate"
                dt1 = CDate(OutlookItem.DueDate)
            Case "End"
                ' End is a reserved word in Visual Basic, so the brackets are needed to reach the
                ' item's End property.
                dt1 = CDate(OutlookItem.[End])
            Case "LastModificationTime"
                dt1 = CDate(OutlookItem.LastModificationTime)
            Case "Start"
                dt1 = CDate(OutlookItem.Start)
            Case "StartDate"
                dt1 = CDate(OutlookItem.StartDate)
            Case Else
                PCRM_Status_Handling_Module("Cannot find Outlook field: " & strOutlookField) 'Should never happen
                Return CDate("")
        End Select

GODF_Exit:
        If Not IsDate(dt1) Then Return CDate("1/1/4501")
        Return dt1

GODF_Error:
        ' Setting dt1 and resuming at GODF_Exit clears the error state and returns the fallback
        ' date through the normal exit path.
        dt1 = CDate("1/1/4501")
        Resume GODF_Exit
    End Function

    ''' <summary>
    ''' Looks up one named user property on a Redemption contact and returns its value. It returns
    ''' an empty string when the property collection cannot be read, is Nothing, or has no property
    ''' with that name. Diagnostic messages are written only when
    ''' DB_Level.iDB_Contacts_Outlook_To_ACT is set.
    ''' </summary>
    Public Function Get_Outlook_User_Field(ByVal strUserFieldName As String, ByRef myContact As Redemption.RDOContactItem) As Object
        ' With Resume Next, a failed read of UserProperties does not stop the function. It is
        ' detected by checking Err.Number straight after that read, before any other statement can
        ' change it.
        On Error Resume Next

        Dim oUserProperties As Redemption.RDOUserProperties = myContact.UserProperties
        If Err.Number <> 0 Then
            If DB_Level.iDB_Contacts_Outlook_To_ACT Then
                PCRM_Status_Handling_Module("GOUF 0000. Error Retrieving User Properties: Err:" & Err.Description)
            End If

            ' Clearing Err here stops this error number from carrying over to the caller after the
            ' function returns.
            Err.Clear()
            Return ""
        End If

        If oUserProperties Is Nothing Then
            If DB_Level.iDB_Contacts_Outlook_To_ACT Then
                PCRM_Status_Handling_Module("GOUF 0001. User Properties is Nothing.")
            End If
            Return ""
        End If

        ' A Nothing result from Find means the contact has no property with the given name.
        Dim oUserProperty As Redemption.RDOUserProperty = oUserProperties.Find(strUserFieldName)

        If oUserProperty Is Nothing Then
            If DB_Level.iDB_Contacts_Outlook_To_ACT Then
                PCRM_Status_Handling_Module("GOUF 0002. Did not find user property: " & strUserFieldName)
            End If
            Return ""
        End If

        If DB_Level.iDB_Contacts_Outlook_To_ACT Then
            PCRM_Status_Handling_Module("GOUF 0003")
        End If

        Dim ObjReturn As Object = oUserProperty.Value

        If DB_Level.iDB_Contacts_Outlook_To_ACT Then
            PCRM_Status_Handling_Module("GOUF 0004: User Field " & strUserFieldName & "=" & ObjReturn.ToString)
        End If

        ' is_it_nothing decides whether the value counts as empty; in that case an empty string is
        ' returned, so callers get text rather than Nothing.
        If is_it_nothing(ObjReturn) = True Then ObjReturn = ""

        Return ObjReturn

    End Function

#Region "Calendar Mashup Code"

    ''' <summary>
    ''' Fills User_Database_Settings(iUserIndex) from the current row of rstUserRecord; this method
    ''' reads that row and never moves the cursor. Boolean options go through CBool directly, while
    ''' nullable text and number columns pass through the Check_For_Null helpers.
    ''' </summary>
    Public Sub Copy_User_Record_To_User_Record_Array(ByVal iUserIndex As Integer, ByRef rstUserRecord As ADODB.Recordset)
        Dim rst As ADODB.Recordset = rstUserRecord
        Dim bolP As Boolean = False

        ' ACT_Item_ID and UserName are expected to hold values, because CStr is applied to them
        ' without a null check.
        User_Database_Settings(iUserIndex).strACTUniqueID = CStr(rst.Fields("ACT_Item_ID").Value)
        User_Database_Settings(iUserIndex).strACTUsername = CStr(rst.Fields("UserName").Value)
        User_Database_Settings(iUserIndex).strUserMyRecordID = Check_For_Null_String(rst.Fields("strUserMyRecordID").Value)

        User_Database_Settings(iUserIndex).strACTUsernameLogin = Check_For_Null(rst.Fields("UsernameLogin"))
        ' The stored password is decrypted with MyEncryptor only when the column holds text, so an
        ' empty or null column yields an empty password without calling DecryptData.
        If Len(Check_For_Null(rst.Fields("Password"))) > 0 Then
            User_Database_Settings(iUserIndex).strACTUserPassword = MyEncryptor.DecryptData(Check_For_Null(rst.Fields("Password")))
        Else
            User_Database_Settings(iUserIndex).strACTUserPassword = ""
        End If

        With User_Database_Settings(iUserIndex)
            .iIndexID = rst.Fields("ID").Value

            .bolAutoDiscoverEnabledForDefaults = CBool(rst.Fields("Enable_Office365_Auto_Discover").Value)

            .strContactFolderEntryID = Check_For_Null(rst.Fields("Contact_Folder_EntryID"))
            .strContactFolderStoreID = Check_For_Null(rst.Fields("Contact_Folder_StoreID"))
            .strContacts_Index_Database = Check_For_Null(rst.Fields("User_Contacts_Database"))

            .bolIncludePrivateContacts = CBool(rst.Fields("Convert_Private_Contacts").Value)
            .bolMatchManagerField = CBool(rst.Fields("Match_Record_Manager_Field").Value)

            .iOutlookOrExchange = Check_For_DBNull_Number_No_Value(rst.Fields("Outlook_OR_Exchange"))

            .strExchangeServerName = Check_For_Null(rst.Fields("Exchange_Server_Name"))
            .strExchangeUserName = Check_For_Null(rst.Fields("Exchange_Server_MailboxName"))
            .strExchangePassword = Check_For_Null(rst.Fields("Exchange_Server_Password"))

            .strMeetingsCallsFolderEntryID = Check_For_Null(rst.Fields("Calendar_Folder_EntryID"))
            .strMeetingsCallsFolderStoreID = Check_For_Null(rst.Fields("Calendar_Folder_StoreID"))
            .strCalendar_Index_Database = Check_For_Null(rst.Fields("User_Activities_Database"))

            .strTasksFolderEntryID = Check_For_Null(rst.Fields("Todo_Folder_EntryID"))
            .strTasksFolderStoreID = Check_For_Null(rst.Fields("Todo_Folder_StoreID"))
            .strTasks_Index_Database = Check_For_Null(rst.Fields("User_Tasks_Database"))

            .bolConvertAlarms = CBool(rst.Fields("Convert_Alarms").Value)
            ' The alarm filter is read only when alarm conversion is on. Each option sets
            ' dAlarmFilterDate a fixed number of days before Now: Past_Month gives 31 days back
            ' and Past_6_Months gives 190. Any other value leaves dAlarmFilterDate as it was.
            If .bolConvertAlarms Then
                Try
                    .iAlarmFilter = CInt(rst.Fields("iActivitiesAlarmFilter").Value)
                    Select Case .iAlarmFilter
                        Case Alarm_Filter_Options.Past_Week
                            .dAlarmFilterDate = DateAdd(DateInterval.Day, -7, Now)
                        Case Alarm_Filter_Options.Past_2_Weeks
                            .dAlarmFilterDate = DateAdd(DateInterval.Day, -14, Now)
                        Case Alarm_Filter_Options.Past_3_Weeks
                            .dAlarmFilterDate = DateAdd(DateInterval.Day, -21, Now)
                        Case Alarm_Filter_Options.Past_Month
                            .dAlarmFilterDate = DateAdd(DateInterval.Day, -31, Now)
                        Case Alarm_Filter_Options.Past_3_Months
                            .dAlarmFilterDate = DateAdd(DateInterval.Day, -93, Now)
                        Case Alarm_Filter_Options.Past_6_Months
                            .dAlarmFilterDate = DateAdd(DateInterval.Day, -190, Now)
                        Case Alarm_Filter_Options.Past_Year
                            .dAlarmFilterDate = DateAdd(DateInterval.Day, -365, Now)
                    End Select
                Catch ex As Exception
                    ' A missing or non-convertible iActivitiesAlarmFilter value lands here and
                    ' falls back to no alarm filter.
                    Err.Clear()
                    .iAlarmFilter = Alarm_Filter_Options.None
                    '9/11/16
                End Try
            End If

            .bolConvertClearedActivities = CBool(rst.Fields("Convert_Cleared_Activities").Value)
            .bolModifyCalendar = CBool(rst.Fields("Modify_Calendar_Subject").Value)
            .bolModifyTasks = CBool(rst.Fields("Modify_Tasks_Subject").Value)

            .bolExcludeMyRecordModifications = CBool(rst.Fields("Exclude_MyRecord_Activity_Modifications").Value)

            .bolAddNameToEvent = CBool(rst.Fields("Add_Name_To_Subject_Line").Value)
            .bolAddPhoneNumberToActivity = CBool(rst.Fields("Add_Phone_Number_To_Activity").Value)
            .bolAddDateToSubjectLine = CBool(rst.Fields("Add_Date_To_Subject_Line").Value)
            .bolAddCompanyName = CBool(rst.Fields("Add_Company_Name_To_Subject_Line").Value)
            .bolAddOwner = CBool(rst.Fields("Add_Owner").Value)

            .bolIncludePrivateActivities = CBool(rst.Fields("Include_Private_Activities").Value)
            .bolAbbreviate_Tags = CBool(rst.Fields("Abbreviate_Tags").Value)

            .bolTagCalls = CBool(rst.Fields("Tag_Calls").Value)
            .strTagCallsText = Check_For_Null_String(rst.Fields("Tag_Calls_Text").Value)

            .bolTagMeetings = CBool(rst.Fields("Tag_Meetings").Value)
            .strTagMeetingsText = Check_For_Null_String(rst.Fields("Tag_Meetings_Text").Value)

            .bolTagTodos = CBool(rst.Fields("Tag_Todos").Value)
            .strTagTodosText = Check_For_Null_String(rst.Fields("Tag_Todos_Text").Value)

            .iDateFilterSelection = Check_For_DBNull_Number_No_Value(rst.Fields("ActivitiesDateFilterOption"))
            ' Option 1 takes a fixed date from ActivitiesDateFilter. Option 2 counts back whole
            ' months from Now, so a value of 3 gives the date three months earlier. If the source
            ' column fails its IsDate or IsNumeric test, dActivityDateFilter is left unchanged.
            ' Unknown options are forced back to 0.
            Select Case .iDateFilterSelection
                Case 0 'None.
                Case 1
                    If IsDate(rst.Fields("ActivitiesDateFilter").Value) Then
                        .dActivityDateFilter = CDate(rst.Fields("ActivitiesDateFilter").Value)
                    End If
                Case 2
                    If IsNumeric(rst.Fields("ActivitiesDateFilterMonthsBefore").Value) Then
                        .dActivityDateFilter = DateAdd(DateInterval.Month, -rst.Fields("ActivitiesDateFilterMonthsBefore").Value, Now)
                    End If
                Case Else
                    .iDateFilterSelection = 0
            End Select

            .bolActivityModificationEmailEnabled = CBool(rst.Fields("bolAppointmentEmailNotification").Value)

            .strContactFormToUse = CStr(rst.Fields("Contact_Form").Value)
            .strTaskFormToUse = CStr(rst.Fields("Tasks_Form").Value)
            .strCalendarFormToUse = CStr(rst.Fields("Calendar_Form").Value)

            .bolItemMatchingDisabled = CBool(rst.Fields("bolDuplicateMatchingDisabled").Value)


            .iUserFileAsCustomSetting = CInt(rst.Fields("FileAsUserOption").Value)


            .strUserFileasBuildString = Check_For_Null(rst.Fields("FileAsBuildOption"))

            .strProfileName = Check_For_Null(rst.Fields("Outlook_Profile_Name"))
            If Len(Check_For_Null(rst.Fields("Outlook_Profile_Password"))) > 0 Then
                .strProfilePassword = MyEncryptor.DecryptData(Check_For_Null(rst.Fields("Outlook_Profile_Password")))
            Else
                .strProfilePassword = ""
            End If

            .strOutlookOwnerName = Check_For_Null(rst.Fields("Outlook_Owner_Name"))

            '6/10/12
            .iFilteringType = CInt(rst.Fields("Conversion_Type").Value)

            '8/25/12
            .bolThisUserHasBeenProcessed = False

            ' Group filtering loads the chosen group and its options, and Calendar_Mashup loads
            ' the user's mashup list keyed by this row's ID. ConvertAllContacts and any other
            ' value read nothing extra, so the group fields keep whatever the slot already held.
            Select Case .iFilteringType
                Case ContactFilterType.ConvertAllContacts
                Case ContactFilterType.ConvertGroupsOnly
                    .strGroupID = CStr(rst.Fields("Conversion_Group_ID").Value)
                    .strGroupName = CStr(rst.Fields("Conversion_Group_Name").Value)
                    .bolIncludeSubgroups = CBool(rst.Fields("Conversion_Group_Subgroups").Value)
                    .bolGroupMatchToOutlook = CBool(rst.Fields("Conversion_Group_Keep_Outlook_Same").Value)
                    .bolGroupPrimaryEnabled = CBool(rst.Fields("Conversion_Group_Only_Group_To_Categories").Value)
                    .bolGroupSyncActivityContacts = CBool(rst.Fields("Conversion_Group_Add_Any_Calendar_Contacts").Value)
                Case ContactFilterType.Calendar_Mashup
                    Copy_Contact_Mashup_For_User(iUserIndex, rst.Fields("ID").Value)
            End Select
        End With

        ' This clears only the local reference; the caller's rstUserRecord variable is unchanged,
        ' and this method does not close the recordset.
        rst = Nothing
    End Sub

    ''' <summary>
    ''' Loads every enabled CalendarMashupMainDB row for iUserID into the slot's Calendar_Mashup
    ''' array. It also builds a parallel list of each row's ACT_Item_ID as a GUID at the matching
    ''' index. iTotalCalendarMashupRecords records how many entries are usable.
    ''' </summary>
    Private Sub Copy_Contact_Mashup_For_User(ByVal iUserIndex As Integer, ByVal iUserID As Integer)
        Dim x As Integer = 0

        On Error GoTo CCMFU_Error

        Dim AD As New ActivityFieldDescriptor(CType(0, ActivityField))
        Dim rst As New ADODB.Recordset
        Dim strSQL As String = "Select * from CalendarMashupMainDB where (([USER_ID] = " & iUserID & ") AND ([bolEnabled] = True));"

        ' A client-side cursor is requested so that RecordCount is known before the loop and can
        ' size the arrays.
        Open_Records(strSQL, ADODB.CursorLocationEnum.adUseClient, "CCMFU", rst)

        ' With no enabled rows, the total is set to 0, the user is stopped via
        ' Stop_Processing_This_User, and the arrays are not resized.
        If rst.RecordCount = 0 Then
            PCRM_Status_Handling_Module("Cal Mashup record count is zero. You must have enabled users in order to execute Cal Mashup.")
            User_Database_Settings(iUserIndex).iTotalCalendarMashupRecords = 0
            Stop_Processing_This_User()
            GoTo CCMFU_Exit
        End If

        ' ReDim takes the upper bound, so three rows give indexes 0 to 2, one per row read by the
        ' loop below. Any earlier contents of both arrays are discarded.
        ReDim User_Database_Settings(iUserIndex).Calendar_Mashup(rst.RecordCount - 1)
        ReDim User_Database_Settings(iUserIndex).Calendar_Mashup_AssessorID_List(rst.RecordCount - 1)

        User_Database_Settings(iUserIndex).iTotalCalendarMashupRecords = rst.RecordCount

        If Not (rst.BOF) Then rst.MoveFirst()
        Do While Not (rst.EOF)
            With User_Database_Settings(iUserIndex).Calendar_Mashup(x)
                .ACT_ID = (CStr(rst.Fields("ACT_Item_ID").Value))
                .strACT_Username = CStr(rst.Fields("ACT_Username").Value)
                .strACT_Displayname = CStr(rst.Fields("ACT_Displayname").Value)
                .strCategory = CStr(rst.Fields("User_Category").Value)
                .bolMultiUserCategory = CBool(rst.Fields("bolMultiUserEnabled").Value)

                ' The user-level multi-user flag and colour are reset on the first row and set by
                ' any enabled row with multi-user on; the last such row decides the colour.
                If rst.Fields("bolMultiUserEnabled").Value = True Then
                    User_Database_Settings(iUserIndex).bolCalendarMashupMultipleContactEnabled = True
                    User_Database_Settings(iUserIndex).strCalendarMashupMultipleContactColor = Check_For_DBNull_String_With_Value(rst.Fields("User_Category").Value)
                ElseIf x = 0 Then
                    User_Database_Settings(iUserIndex).bolCalendarMashupMultipleContactEnabled = False
                    User_Database_Settings(iUserIndex).strCalendarMashupMultipleContactColor = ""
                End If

                ' The integer user ID is stored in a text field through implicit conversion.
                .strUserID = iUserID
                ' ACT_Item_ID must be GUID text. If it is not, the handler logs and limits
                ' iTotalCalendarMashupRecords to the entries already filled.
                User_Database_Settings(iUserIndex).Calendar_Mashup_AssessorID_List(x) = New Guid(.ACT_ID)
            End With

            ' x counts the rows finished so far and is the index for the next one; the error
            ' handler uses it as the number of usable entries.
            x += 1
            rst.MoveNext()
        Loop


CCMFU_Exit:
        ' Both the normal path and the error path close the recordset here before leaving.
        Close_Records(rst)
        Exit Sub

CCMFU_Error:
        PCRM_Status_Handling_Module("Error on Copy Calendar MashupOptions To User Record. Err: " & Err.Description)
        User_Database_Settings(iUserIndex).iTotalCalendarMashupRecords = x
        Resume CCMFU_Exit
    End Sub

#End Region

End Module
