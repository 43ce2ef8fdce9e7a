' Runs one synchronization pass. Run_Synchronization loads the rich-edit library, clears the stop
' flags, calls Process_Enabled_Users, then Remove_Temporary_Files, and logs start and finish
' messages. Process_Enabled_Users rebuilds the shared User_Database_Settings and
' User_Quick_Look_Array arrays from the Users table and four settings tables, checks the license
' count, and then hands off to Process_User_Contacts. The helpers match users against the
' command-line list, create a recurring license-expiry reminder gated by a registry flag, and load
' the bounced-email lists into shared arrays. Most routines log or clear their own errors, so a
' failing step ends that routine without stopping the run.
Option Strict Off
Option Explicit On
Imports ADODB
Module RunSync
    ''' <summary>
    ''' Called only for its side effect. The returned handle is ignored and never freed here.
    ''' </summary>
    Private Declare Auto Function LoadLibrary Lib "kernel32" (ByVal LibFilePath As String) As Integer

    Public Sub Run_Synchronization()
        ' Resume Next covers only the library load, so a failed load is cleared and the run
        ' continues.
        On Error Resume Next
        Dim strTempString As String
        Dim strRTFLibraryPath As String

        'Set up Riched20.dll (required to convert RTF to PlainText for notes)
        strRTFLibraryPath = "riched20.dll"
        Call LoadLibrary(strRTFLibraryPath)
        If Err.Number <> 0 Then
            Err.Clear()                                                                                '08102009
        End If
        ' From here on, any error jumps to PROC_ERR. That path still logs a finish message, but
        ' with 3 instead of 2, so the log shows whether the run ended normally.
        On Error GoTo PROC_ERR
        ' Both stop flags are reset to False at the start of every run.
        Call Set_Stop_Processing_This_User(False)                                                      '07252010
        Call Set_Stop_Processing_Users(False)                                                          '07252010
        Call PCRM_Status_Handling_Module("Synchronization Service Started.")

        ' Cleanup runs only after Process_Enabled_Users returns, and that routine handles its own
        ' errors.
        Call Process_Enabled_Users()
        Call Remove_Temporary_Files()
        strTempString = "1000062-3"

        Call PCRM_Status_Handling_Module("Synchronization Service Finished 2.")
        Exit Sub

PROC_ERR:
        Err.Clear()
        Call PCRM_Status_Handling_Module("Synchronization Service Finished 3.")
        Exit Sub

    End Sub

    ''' <summary>
    ''' Every delete, and the whole log-retention block, swallow their exceptions. A locked file or
    ''' a missing folder therefore never stops the run.
    ''' </summary>
    Private Sub Remove_Temporary_Files()
        ' Removes any temporary files that were left over from the outlook plugin in the working directory.
        Dim astrFiles() As String
        Dim strTempFile As String
        Dim strFileExtension As String
        Dim dtCurrentDate As Date
        Dim dtTempDate As Date
        Dim iLogRetentionDays As Integer

        'Remove temporary files left by the Outlook Plugin
        astrFiles = System.IO.Directory.GetFiles(Working_Directory)
        ' The extension match is case-insensitive through UCase. For example, photo.Jpg becomes
        ' .JPG and is deleted.
        For Each strTempFile In astrFiles
            strFileExtension = UCase(System.IO.Path.GetExtension(strTempFile))
            If (strFileExtension = ".JPG") Or (strFileExtension = ".GIF") Or (strFileExtension = ".BMP") Or (strFileExtension = ".MSG") Then
                Try
                    System.IO.File.Delete(strTempFile)                                                 '02302009
                Catch ex As Exception
                    Err.Clear()
                End Try
            End If
        Next
        'Remove log files older than the number of days stored in registry setting 510.
        Try
            If (IsNumeric(Get_Application_Registry_Data(510))) Then
                iLogRetentionDays = Val(Get_Application_Registry_Data(510))
                ' The cutoff is now minus the retention days. For example, 30 sets the cutoff 30
                ' days back, and only logs last written before it are deleted.
                dtCurrentDate = DateAdd(DateInterval.Day, -(iLogRetentionDays), Now())
                'Check to see if we have more than 7 logfiles remaining. None deleted if we don't.
                astrFiles = System.IO.Directory.GetFiles(Working_Directory & "pcrmlog")
                If Not astrFiles Is Nothing Then
                    ' UBound is the count minus one, so deletion needs at least 8 files. The count
                    ' is taken before the age test, so one pass can leave fewer than 8.
                    If Not (UBound(astrFiles) >= 7) Then
                        Exit Sub
                    End If ' Never delete a log file if we only have 7 left or less.
                End If
                For Each strTempFile In astrFiles
                    ' A file's age is judged by its last write time.
                    dtTempDate = System.IO.Directory.GetLastWriteTime(strTempFile)
                    If dtTempDate < dtCurrentDate Then
                        Try
                            System.IO.File.Delete(strTempFile)
                        Catch ex As Exception
                            Err.Clear()
                        End Try
                    End If
                Next
            End If
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the per-run user arrays from scratch, then syncs contacts only when the license
    ''' count allows it.
    ''' </summary>
    Private Sub Process_Enabled_Users()

        On Error GoTo PROC_ERR

        Dim strCurrentProcess As String
        Dim rstUserSyncOptions As Recordset
        Dim rstBodyText As Recordset
        Dim rstEmailIntegration As Recordset
        Dim rstActivityIntegration As Recordset

        ' Counters and the settings array are reset so users from an earlier run are not carried
        ' over. ReDim (0) leaves one empty slot until the first user is added.
        iContactsFailedCreate = 0
        Total_User_Database_Settings = 0
        ReDim User_Database_Settings(0)

        Call Get_Database_Settings_Into_Record_Directly_From_Database()                                '09152011

        Dim strTempCommand As Object

        ' With 30 or fewer license days left, registry flag 500 gates the reminder. A blank value
        ' is first set to False; a False value creates the reminder and is set to True, so later
        ' runs skip it until the flag is cleared.
        If Our_License_Manager.varEndLicenseDays <= 30 Then
            strTempCommand = 500
            If Get_Application_Registry_Data(strTempCommand) = "" Then
                Call Set_Registry_Data(500, False)
            End If
            strTempCommand = 500
            If Get_Application_Registry_Data(strTempCommand) = False Then
                Call Create_A_torvolio_Sync_Expiration_Activity_Reminder(Current_Database_Settings.strAdminUsername, Current_Database_Settings.strAdminPassword)
                Call Set_Registry_Data(500, True)
            End If
        End If

        strTempCommand = 120   ' Used to determine if we're going to track the activity without result codes on the _<User> tables.  Applicable to the Sync_Activities_Recurring_Activities_Together setting.
        If Get_Application_Registry_Data(strTempCommand) <> "" Then
            strTempCommand = 120
            If Get_Application_Registry_Data(strTempCommand) Then
                bolActivityTrackHeadersListing = True
            End If
        End If


        ' A command-line force update takes priority. Otherwise registry setting 79, when present,
        ' decides it.
        If Current_Database_Settings.bolIgnoreUpdateDates = False Then
            strTempCommand = 79                   ' check to see if Updates are forced
            If Len(Get_Application_Registry_Data(strTempCommand)) <> 0 Then
                Current_Database_Settings.bolIgnoreUpdateDates = Get_Application_Registry_Data(strTempCommand)
                If Current_Database_Settings.bolIgnoreUpdateDates = True Then
                    Call PCRM_Status_Handling_Module("Synchronizing Enabled Users with Force Update Enabled.")
                End If
            End If
        Else
            Call PCRM_Status_Handling_Module("Command Line Force Update: Synchronizing Enabled Users with Force Update Enabled.")
        End If

        'Open User Record and read in global variables
        If rstUsers Is Nothing Then
            rstUsers = New ADODB.Recordset
        End If
        ' Users are read in iQueueOrder, which sets the order of User_Database_Settings. The loop
        ' writes iFreqCount back through this server-side recordset.
        Call Open_Records("Select * from Users ORDER BY iQueueOrder ASC", ADODB.CursorLocationEnum.adUseServer, "Process Users", rstUsers)

        'Open User Sync Options Records and read in global variables
        rstUserSyncOptions = New ADODB.Recordset
        ' The four settings tables are opened once on the client side and passed whole to the
        ' Copy_ routines along with the user's index.
        Call Open_Records("User_Sync_Settings", ADODB.CursorLocationEnum.adUseClient, "Process Enabled Users2", rstUserSyncOptions)

        'Open Body Text Records and read in global variables
        rstBodyText = New ADODB.Recordset
        Call Open_Records("User_Body_Text_Settings", ADODB.CursorLocationEnum.adUseClient, "Process Enabled Users3", rstBodyText)

        'Open Email Integration Settings Records and read in global variables
        rstEmailIntegration = New ADODB.Recordset
        Call Open_Records("EmailSettings", ADODB.CursorLocationEnum.adUseClient, "Process Enabled Users", rstEmailIntegration)

        'Open Activity Integration Settings Records and read in global variables
        rstActivityIntegration = New ADODB.Recordset
        Call Open_Records("ActivitiesEnabled", ADODB.CursorLocationEnum.adUseClient, "Process Enabled Users", rstActivityIntegration)


        strCurrentProcess = "P10001"


        Dim objUsers As Recordset
        ' objUsers refers to the same recordset as rstUsers. MoveNext on one moves both, so the
        ' mixed field reads below stay on the same row.
        objUsers = rstUsers
        While Not (objUsers.EOF)
            ' Users are selected by the command-line ID list, else by the command-line name list,
            ' else by the Enabled field. Unselected users jump to SKIp_USER6.
            If bolSyncCommandLineUsers_ByID Then
                If Is_ACT_User_ID_In_Command_Line(objUsers.Fields("ACT_Item_ID").Value) = False Then          '08192009A
                    GoTo SKIp_USER6
                End If
            ElseIf bolSyncCommandLineUsers_ByName Then
                If Is_ACT_UserName_In_Command_Line(objUsers.Fields("UsernameLogin").Value) = False Then        '08192009A
                    GoTo SKIp_USER6
                End If
            Else
                If rstUsers.Fields("Enabled").Value = False Then          '08192009A
                    GoTo SKIp_USER6
                End If
            End If

            ' Enabled is checked a second time, so a disabled user is skipped even when named on
            ' the command line. The empty branch does nothing.
            If rstUsers.Fields("Enabled").Value = False Then
            ElseIf Len(objUsers.Fields("ACT_Item_ID").Value) = 0 Then
                Call PCRM_Status_Handling_Module("ERROR1: ACT! ID not assigned to custom user: " & objUsers.Fields("UserName").Value & ". Please login to ACT! database to determine user ID")
            ElseIf Check_For_DBNull_Number_No_Value(rstUsers.Fields("iFreqCount")) > 0 Then     ' 05132011
                rstUsers.Fields("iFreqCount").Value = Check_For_DBNull_Number_No_Value(rstUsers.Fields("iFreqCount")) - 1    ' decrement iteration counter 05132011
                Call PCRM_Status_Handling_Module("Username: " & objUsers.Fields("UserName").Value & ". Updated Iteration Counter to " & rstUsers.Fields("iFreqCount").Value & ". Going to the next user.")                         ' 05132011
                rstUsers.Update()                                                                  '05132011
            Else
                ' Grows the array by one and copies the user and settings rows into index Total -
                ' 1, so the index and the count stay in step.
                Total_User_Database_Settings = Total_User_Database_Settings + 1
                ReDim Preserve User_Database_Settings(Total_User_Database_Settings - 1)                 '11072008

                'Copy user to record
                Call Copy_User_Record_To_User_Record_Array(Total_User_Database_Settings - 1, rstUsers)             '11072008
                'Copy User Sync Settings to record
                Call Copy_User_Sync_Settings_To_Record_Array(Total_User_Database_Settings - 1, rstUserSyncOptions)  'Every User is a Record in this file     '11072008
                'Copy User Body Text Settings to record    rstBodyText
                Call Copy_User_Body_Text_Settings_To_Record_Array(Total_User_Database_Settings - 1, rstBodyText)
                'Copy Email Integration To records
                Call Copy_Email_Integration_Options_To_User_Record(Total_User_Database_Settings - 1, rstEmailIntegration)

                'Copy Activity Integration To records
                Call Copy_Activity_Integration_Options_To_User_Record(Total_User_Database_Settings - 1, rstActivityIntegration)
            End If
SKIp_USER6:

            objUsers.MoveNext()
        End While

        ' After MoveFirst rewinds the shared recordset, the quick-look list receives every user
        ' row, whether selected or not.
        Total_Quick_User_Name_And_ID_Array = 0
        ReDim User_Quick_Look_Array(0)
        objUsers.MoveFirst()
        While Not (objUsers.EOF)
            Total_Quick_User_Name_And_ID_Array = Total_Quick_User_Name_And_ID_Array + 1
            ' ReDim to the count rather than count - 1 keeps one unused trailing slot; entries
            ' fill index count - 1.
            ReDim Preserve User_Quick_Look_Array(Total_Quick_User_Name_And_ID_Array)
            User_Quick_Look_Array(Total_Quick_User_Name_And_ID_Array - 1).strUserName = objUsers.Fields("Username").Value
            User_Quick_Look_Array(Total_Quick_User_Name_And_ID_Array - 1).strUserUniqueID = objUsers.Fields("ACT_Item_ID").Value
            If Len(User_Quick_Look_Array(Total_Quick_User_Name_And_ID_Array - 1).strUserName) > 0 Then
                ' Stores a dotted copy of the name, for example abc becomes a.b.c. An empty name
                ' leaves this field unset.
                User_Quick_Look_Array(Total_Quick_User_Name_And_ID_Array - 1).strUsernameWithLetterInserted = Insert_Fullstop_Between_All_Letters(User_Quick_Look_Array(Total_Quick_User_Name_And_ID_Array - 1).strUserName)
            End If


            objUsers.MoveNext()

        End While
        objUsers = Nothing

        ' Closes the recordsets on the normal path. PROC_ERR closes the same five on failure.
        Call Close_Records(rstUsers)
        Call Close_Records(rstUserSyncOptions)
        Call Close_Records(rstBodyText)
        Call Close_Records(rstEmailIntegration)
        Call Close_Records(rstActivityIntegration)

        Dim iTempCalendarMashupTotalCount As Integer
        Dim iTempMashupIndex As Integer

        iTempCalendarMashupTotalCount = 0
        iTempMashupIndex = 0
        ' License use counts each selected user plus each assessor ID on calendar-mashup users.
        ' For example, 3 users where one mashup lists 2 IDs use 5 licenses.
        For iTempMashupIndex = 0 To Total_User_Database_Settings - 1
            If User_Database_Settings(iTempMashupIndex).iFilteringType = ContactFilterType.Calendar_Mashup Then
                If Not User_Database_Settings(iTempMashupIndex).Calendar_Mashup_AssessorID_List Is Nothing Then
                    iTempCalendarMashupTotalCount += UBound(User_Database_Settings(iTempMashupIndex).Calendar_Mashup_AssessorID_List) + 1
                Else
                    iTempCalendarMashupTotalCount = 0
                End If
            End If
        Next iTempMashupIndex
        ' Over the limit, no contacts are synced this run. The error is logged and control falls
        ' through to the done message.
        If (Total_User_Database_Settings + iTempCalendarMashupTotalCount) > iMaxNumberOfUsers Then
            Call PCRM_Status_Handling_Module("ERROR, ERROR, ERROR: MAXIMUM LICENSES EXCEEDED!!!")
            Call PCRM_Status_Handling_Module("ERROR, ERROR, ERROR: MAXIMUM LICENSES EXCEEDED!!!")
            Call PCRM_Status_Handling_Module("ERROR, ERROR, ERROR: MAXIMUM LICENSES EXCEEDED!!!")
            Call PCRM_Status_Handling_Module("Error: on Process Enabled Users. Total Enabled Users: " & Total_User_Database_Settings & " plus Total Calendar Mashup Users: " & iTempCalendarMashupTotalCount & " is greater than Maximum Licensed Users: " & iMaxNumberOfUsers)
        Else
            Call Process_User_Contacts()
        End If

' Reached by fall-through on success and by Resume from PROC_ERR, so the done message is logged on
' both paths.
PROC_ERR2:
        Call PCRM_Status_Handling_Module("Background Synchronization Done.")
        Exit Sub

' strCurrentProcess is set only after the recordsets open, so an earlier error logs an empty step
' code.
PROC_ERR:
        Call PCRM_Status_Handling_Module("Error: " & strCurrentProcess & " on Process Enabled Users. " & "Error: " & Err.Description)
        Call Close_Records(rstUsers)
        Call Close_Records(rstUserSyncOptions)
        Call Close_Records(rstBodyText)
        Call Close_Records(rstEmailIntegration)
        Call Close_Records(rstActivityIntegration)
        Resume PROC_ERR2

    End Sub

    ''' <summary>
    ''' Logs in with the given admin credentials. Only if login succeeds, it creates a Call activity
    ''' linked to and organized by the user's own contact record, repeating monthly with no end
    ''' date.
    ''' </summary>
    Private Sub Create_A_torvolio_Sync_Expiration_Activity_Reminder(ByVal strAdminUsername As String, ByVal strAdminPassword As String)

        On Error GoTo PROC_ERR
        If ACT_Login_With_Username_And_Password(Current_Database_Settings.strDatabasePath, strAdminUsername, strAdminPassword, Current_Database_Settings.strDatabasePath, False).bolLoginSuccess Then
            Dim actReminder As Act.Framework.Activities.ActivityTemplate
            Dim delegateGrantor As Act.Framework.CalendarDelegates.CalendarDelegateGrantor
            Dim contact As Act.Framework.Contacts.Contact
            Dim strPlace As String

            'Create the activity appointment.
            actReminder = ACTFM.Activities.CreateActivity(Act.Framework.Activities.StandardActivityType.Call)

            ' The message text embeds Our_License_Manager.varVersionCheck35 as the expiry value.
            actReminder.Regarding = "torvolio Sync. License will expire on " & Our_License_Manager.varVersionCheck35 & ". Contact your Act! reseller or vendor.example to RENEW."
            ' Times are offsets from midnight today, giving noon to 1 pm.
            actReminder.StartTime = DateAdd(DateInterval.Hour, 12, Now.Date())
            actReminder.EndTime = DateAdd(DateInterval.Hour, 13, Now.Date())

            'Get the organizer of the appointment.
            contact = ACTFM.Contacts.GetMyRecord()
            delegateGrantor = ACTFM.CalendarDelegates.UserAsDelegationGrantor()
            If DB_Level.iDB_Activities_Outlook_To_ACT Then
                Call PCRM_Status_Handling_Module("AOMTAD 012: 14")
            End If
            ' The grantor returned by UserAsDelegationGrantor is replaced by the one looked up for
            ' the user's own contact ID.
            delegateGrantor = ACTFM.CalendarDelegates.GetCalendarDelegateGrantorByAccessorId(contact.ID)
            actReminder.Organizer = delegateGrantor
            If DB_Level.iDB_Activities_Outlook_To_ACT Then
                Call PCRM_Status_Handling_Module("AOMTAD 012: 16")
            End If
            actReminder.ActivityContacts.Add(contact)

            Dim RecurDay As New Act.Framework.Activities.ActivityRecurDay(Act.Framework.Activities.ActivityRecurTypedDay.First)
            Dim NewRecurSpec As Act.Framework.Activities.ActivityRecurSpec
            ' The recurrence is built in a separate spec, then copied field by field onto
            ' actReminder.RecurSpec.
            NewRecurSpec = New Act.Framework.Activities.ActivityRecurSpec
            NewRecurSpec.Period = Act.Framework.Activities.ActivityRecurPeriod.Monthly
            NewRecurSpec.Modifier = Act.Framework.Activities.ActivityRecurModifier.Same
            NewRecurSpec.DayType = Act.Framework.Activities.ActivityRecurDayType.Day
            NewRecurSpec.Month = CInt(0)
            NewRecurSpec.Frequency = CInt(1)
            strPlace = "URSFA: 005"
            NewRecurSpec.Day = New Act.Framework.Activities.ActivityRecurDay(Act.Framework.Activities.ActivityRecurTypedDay.First)
            NewRecurSpec.IsEndless = True
            strPlace = "URSFA: 006"
            actReminder.RecurSpec.Day = NewRecurSpec.Day()
            actReminder.RecurSpec.DayType = NewRecurSpec.DayType()
            actReminder.RecurSpec.Frequency = NewRecurSpec.Frequency()
            actReminder.RecurSpec.IsEndless = NewRecurSpec.IsEndless()
            actReminder.RecurSpec.Modifier = NewRecurSpec.Modifier()
            actReminder.RecurSpec.Month = NewRecurSpec.Month()
            actReminder.RecurSpec.Period = NewRecurSpec.Period()
            strPlace = "URSFA: 007"
            ' Saves the activity, then marks flag 500 as done and stores the new activity ID under
            ' setting 501.
            actReminder.Update()
            Call Set_Registry_Data(500, True)
            Call Set_Registry_Data(501, actReminder.ActivityId().ToString)
        End If

PROC_ERR2:
        Exit Sub

' Any error is dropped with no log and no registry change. The caller's own Set_Registry_Data(500,
' True) still marks the reminder as done.
PROC_ERR:
        Resume PROC_ERR2
    End Sub

    ''' <summary>
    ''' Joins the characters with a dot between each pair, for example ab becomes a.b. Strings of 0
    ''' or 1 characters are returned unchanged.
    ''' </summary>
    Private Function Insert_Fullstop_Between_All_Letters(ByVal strUsername As String) As String
        Dim iCount As Integer
        Dim strTempString As String

        strTempString = ""

        If Not (strUsername.Length > 1) Then Return strUsername

        For iCount = 1 To strUsername.Length
            If iCount <> strUsername.Length Then
                strTempString += Mid(strUsername, iCount, 1) + "."
            Else
                strTempString += Mid(strUsername, iCount, 1)
            End If
        Next iCount
        Return strTempString
    End Function

    ''' <summary>
    ''' Linear exact search of the shared command-line list, case-sensitive under the default binary
    ''' compare. An empty list, with a count of 0, gives False.
    ''' </summary>
    Private Function Is_ACT_User_ID_In_Command_Line(ByVal strACTUserID As String) As Boolean
        Dim iCount As Integer
        Dim bolFound As Boolean

        bolFound = False
        For iCount = 0 To Total_Command_Line_Users_To_Sync - 1
            If Command_Line_Users_To_Sync(iCount) = strACTUserID Then
                bolFound = True
                Exit For
            End If
        Next iCount
        Return bolFound
    End Function

    ''' <summary>
    ''' Searches the same Command_Line_Users_To_Sync list as the ID lookup, here comparing against
    ''' the login name.
    ''' </summary>
    Private Function Is_ACT_UserName_In_Command_Line(ByVal strACTUserName As String) As Boolean
        Dim iCount As Integer
        Dim bolFound As Boolean

        bolFound = False
        For iCount = 0 To Total_Command_Line_Users_To_Sync - 1
            If Command_Line_Users_To_Sync(iCount) = strACTUserName Then
                bolFound = True
                Exit For
            End If
        Next iCount
        Return bolFound
    End Function

    ''' <summary>
    ''' Loads the bounced-email identifiers and exceptions into shared arrays, both upper-cased. Any
    ''' error is logged and the open recordset is closed.
    ''' </summary>
    Private Sub Setup_Bounced_Emails_Lists()

        On Error GoTo PROC_ERR2
        Dim iCount As Integer
        Dim rstTempList As Recordset

        rstTempList = New ADODB.Recordset

        Call Open_Records("BouncedEmailsIDs", ADODB.CursorLocationEnum.adUseServer, "SBEL: 1", rstTempList)

        With rstTempList
            If .RecordCount > 0 Then
                ' ReDim to RecordCount leaves one spare slot past the last filled index.
                Total_Bounced_Email_IDs = .RecordCount
                ReDim Bounced_Email_IDs(Total_Bounced_Email_IDs)
            Else
                ' An empty ID table jumps straight to the close, so the exceptions list is not
                ' loaded either.
                GoTo PROC_ERR
            End If

            If Not .BOF Then .MoveFirst()
            iCount = 0

            While Not .EOF
                Bounced_Email_IDs(iCount).strStringIdentifier = UCase(.Fields("Bounced_Emails_IDS").Value)
                ' Copied from the bolBeginOfSubject column alongside each identifier.
                Bounced_Email_IDs(iCount).bolBeginingOfString = .Fields("bolBeginOfSubject").Value
                iCount += 1
                .MoveNext()
            End While
        End With

        Call Close_Records(rstTempList)


        rstTempList = New ADODB.Recordset

        Call Open_Records("BouncedEmailsExceptions", ADODB.CursorLocationEnum.adUseServer, "SBEL: 2", rstTempList)

        With rstTempList
            If .RecordCount > 0 Then
                Total_Bounced_Email_Exceptions = .RecordCount
                ReDim Bounced_Email_Exceptions(Total_Bounced_Email_Exceptions)
            Else
                GoTo PROC_ERR
            End If

            If Not .BOF Then .MoveFirst()
            iCount = 0

            While Not .EOF
                Bounced_Email_Exceptions(iCount) = UCase(.Fields("Bounced_Emails_Exceptions").Value)
                iCount += 1
                .MoveNext()
            End While
        End With

' Shared exit that closes whichever recordset is open. It is reached by fall-through, by the
' empty-table jumps, and by Resume from PROC_ERR2.
PROC_ERR:
        Call Close_Records(rstTempList)
        Exit Sub

PROC_ERR2:
        Call PCRM_Status_Handling_Module("Error on SBEL. Error: " & Err.Description)
        Resume PROC_ERR

    End Sub    ' Synchronize Bounced Emails List.

End Module
