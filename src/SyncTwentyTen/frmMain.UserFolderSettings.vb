' Partial form code that links chosen contact, calendar and task folders to a row of the Users
' table and allocates the per-user storage tables that go with them, plus a few settings-change
' handlers. Each Set_*_Folder_Settings_For_User routine opens Users through
' Database_Access_Routines.Open_Records and first checks whether another user already holds the
' same folder entry ID. It then finds the target row by ID, writes the folder name, entry ID,
' store ID, store name and table name, calls Update and Requery, and copies the values into the
' form's text boxes. The Retrieve_New_* allocators work on that same open recordset and move its
' cursor, so callers re-position with MoveFirst and Find afterwards. Folder changes rewind
' d_Intelligent_Contact_Update_Date and d_Intelligent_Calendar_Update_Date to d_ACT_BeginDate and
' raise bolUserSettingSyncChanged. The check-box and group handlers rewind the calendar date once
' Check_If_User_Can_Modify_Settings allows the change.
Imports System.Globalization
Imports Microsoft.VisualBasic.Strings
Imports System.IO.Directory
Imports System.Threading
Imports System.ServiceProcess
Imports System.Timers
Imports System.Management
Imports System.Math
Imports Microsoft.Win32
Imports System.Data.OleDb

Partial Class frmMain
    Inherits System.Windows.Forms.Form

#Region "User Settings"

    ''' <summary>
    ''' Links a contact folder to user iUserID. The Users scan first looks for another user's row
    ''' holding the same entry ID. If one exists, the folder is treated as shared: that row's
    ''' contact table is reused and private contact conversion is switched off on both rows.
    ''' Otherwise a free SyncContacts_User table is allocated and private conversion is switched on.
    ''' Any runtime error shows a message and resumes at NoContactFolder, which runs the same
    ''' cleanup as the normal path.
    ''' </summary>
    Private Sub Set_Contact_Folder_Settings_For_User(ByVal strFoldername As String, ByVal strFolderEntryID As String, ByVal strFolderStoreID As String, ByVal iUserID As Integer, ByVal strStoreName As String)
        Dim rstRecUsers As New ADODB.Recordset
        Dim bolAtEnd As Boolean = False
        Dim strContactTable As String
        Dim objContactTable As GlobalVariables.Table_Creation_ID
        On Error GoTo NoContactFolderError
        ' The step strings passed to PCRM_Status_Handling_Module are numbered 001 to 021 in the
        ' order the stages of this routine run.
        Call Database_Access_Routines.PCRM_Status_Handling_Module("Set Contact Folder Settings For User. 001", True, 0)
        Call Database_Access_Routines.Open_Records("Users", ADODB.CursorLocationEnum.adUseServer, "Select Contact Folder: 2", rstRecUsers)
        Call Database_Access_Routines.PCRM_Status_Handling_Module("Set Contact Folder Settings For User. 002", True, 0)
        With rstRecUsers
            Call Database_Access_Routines.PCRM_Status_Handling_Module("Set Contact Folder Settings For User. 003", True, 0)
            If Not .BOF Then
                .MoveFirst()
            End If
            Call Database_Access_Routines.PCRM_Status_Handling_Module("Set Contact Folder Settings For User. 004", True, 0)
            ' A row is skipped when its entry ID is null, when it differs from strFolderEntryID,
            ' or when it belongs to the ACT item in txtCurrentUserID. The loop stops on the first
            ' row that holds this folder for a different ACT item and leaves the cursor there. If
            ' no row does, it runs on to EOF.
            Do While Not .EOF
                Call Database_Access_Routines.PCRM_Status_Handling_Module("Set Contact Folder Settings For User. 005", True, 0)
                If IsDBNull(rstRecUsers.Fields("Contact_Folder_EntryID").Value) Then
                    .MoveNext()
                Else
                    If .Fields("Contact_Folder_EntryID").Value <> strFolderEntryID And Not .EOF Then
                        .MoveNext()
                    Else
                        'This folder is not available - Shared with the mother user.
                        If .Fields("ACT_Item_ID").Value = Me.txtCurrentUserID.Text Then
                            .MoveNext()
                        Else
                            Exit Do
                        End If
                    End If
                End If
            Loop
            Call Database_Access_Routines.PCRM_Status_Handling_Module("Set Contact Folder Settings For User. 006", True, 0)
            ' Not being at EOF means another user already holds the folder. That user's row is
            ' marked shared with private conversion off, and its User_Contacts_Database name is
            ' kept in strContactTable so the target user's row can point at the same table.
            If Not .EOF Then
                MsgBox("This folder is being used by user: " & .Fields("UserName").Value & ". Private contacts cannot be synchronized.", MsgBoxStyle.OkOnly, "torvolio Sync")
                .Fields("Convert_Private_Contacts").Value = False
                .Fields("User_Contacts_Database_Shared").Value = True
                strContactTable = Database_Access_Routines.Check_For_DBNull_String_With_Value(.Fields("User_Contacts_Database").Value)
                d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
                objContactTable.strTableName = strContactTable
                ' Because the table is marked as not new, the check near the end of the With block
                ' clears this table's records through actLOGIN.
                objContactTable.bolNewTable = False
                .Update()
                ' Requery refreshes the rows after Update. The cursor is then moved to the first
                ' row so that Find, which searches forward, can locate the target user's ID; EOF
                ' afterwards means no such user.
                .Requery()
                If Not .BOF Then
                    .MoveFirst()
                End If
                Call .Find("ID = " & iUserID)
                If Not .EOF Then
                    .Fields("Contact_Folder_Name").Value = strFoldername
                    .Fields("Contact_Folder_EntryID").Value = strFolderEntryID
                    .Fields("Contact_Folder_StoreID").Value = strFolderStoreID
                    .Fields("Contact_Folder_Store_Name").Value = strStoreName
                    .Fields("User_Contacts_Database").Value = strContactTable
                    .Fields("User_Contacts_Database_Shared").Value = True
                    .Fields("Convert_Private_Contacts").Value = False
                    chkIncludePrivate.Checked = False
                    txtContactFolderSharedInfo.Visible = True
                    txtContactFolderSharedInfo.Enabled = True
                    ' DoEvents lets the check box and the shared-info text box repaint before the
                    ' database update runs.
                    System.Windows.Forms.Application.DoEvents()
                    Call .Update()
                    Call .Requery()
                End If
            Else
                Call Database_Access_Routines.PCRM_Status_Handling_Module("Set Contact Folder Settings For User. 007", True, 0)
                ' No other user holds the folder, so a free SyncContacts_User table name is taken.
                ' The allocator moves the cursor while it scans, which is why MoveFirst and a Find
                ' by ID follow. Errors raised inside the allocator land in this routine's
                ' NoContactFolderError handler.
                objContactTable = Retrieve_New_Contact_Table_Name(rstRecUsers)
                Call Database_Access_Routines.PCRM_Status_Handling_Module("Set Contact Folder Settings For User. 008", True, 0)
                If Not .BOF Then
                    .MoveFirst()
                End If
                Call .Find("ID=" & iUserID)
                Call Database_Access_Routines.PCRM_Status_Handling_Module("Set Contact Folder Settings For User. 009", True, 0)
                If Not .EOF Then
                    Call Database_Access_Routines.PCRM_Status_Handling_Module("Set Contact Folder Settings For User. 010", True, 0)
                    .Fields("Contact_Folder_Name").Value = strFoldername
                    .Fields("Contact_Folder_EntryID").Value = strFolderEntryID
                    .Fields("Contact_Folder_StoreID").Value = strFolderStoreID
                    .Fields("Contact_Folder_Store_Name").Value = strStoreName
                    .Fields("User_Contacts_Database").Value = objContactTable.strTableName
                    .Fields("Convert_Private_Contacts").Value = True
                    .Fields("User_Contacts_Database_Shared").Value = False
                    Call Database_Access_Routines.PCRM_Status_Handling_Module("Set Contact Folder Settings For User. 011", True, 0)

                    ' Here the profile name is filled in only when the box is empty. The calendar
                    ' and tasks routines instead overwrite it whenever it differs from
                    ' RDOSession.ProfileName.
                    If Len(Me.txtOutlookProfile.Text) = 0 Then
                        .Fields("Outlook_Profile_Name").Value = RDOSession.ProfileName
                        Me.txtOutlookProfile.Text = RDOSession.ProfileName
                    End If

                    chkIncludePrivate.Checked = True
                    txtContactFolderSharedInfo.Visible = False
                    Call Database_Access_Routines.PCRM_Status_Handling_Module("Set Contact Folder Settings For User. 012", True, 0)
                    Call .Update()
                    Call Database_Access_Routines.PCRM_Status_Handling_Module("Set Contact Folder Settings For User. 013", True, 0)
                    Call .Requery()
                    Call Database_Access_Routines.PCRM_Status_Handling_Module("Set Contact Folder Settings For User. 014", True, 0)
                End If
            End If
            Call Database_Access_Routines.PCRM_Status_Handling_Module("Set Contact Folder Settings For User. 015", True, 0)
            ' Whichever branch ran, both update dates are rewound to d_ACT_BeginDate and
            ' bolUserSettingSyncChanged is raised.
            d_Intelligent_Contact_Update_Date.Value = d_ACT_BeginDate
            d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
            bolUserSettingSyncChanged = True
            Call Database_Access_Routines.PCRM_Status_Handling_Module("Set Contact Folder Settings For User. 016", True, 0)
            Call Database_Access_Routines.Close_Records(rstRecUsers)
            Call Database_Access_Routines.PCRM_Status_Handling_Module("Set Contact Folder Settings For User. 017", True, 0)
            txtContactFolder.Text = strFoldername
            txtContactsEntryID.Text = strFolderEntryID
            txtContactsStoreID.Text = strFolderStoreID
            txtContactStoreName.Text = strStoreName
            Call Database_Access_Routines.PCRM_Status_Handling_Module("Set Contact Folder Settings For User. 018", True, 0)
            ' A table that already existed, either shared with another user or found already
            ' present by the allocator, has all its records removed. A table just created by
            ' Retrieve_New_Contact_Table_Name is left untouched.
            If Not objContactTable.bolNewTable Then
                Call actLOGIN.Delete_All_Records_In_Recordset(objContactTable.strTableName)
            End If
            Call Database_Access_Routines.PCRM_Status_Handling_Module("Set Contact Folder Settings For User. 019", True, 0)
        End With
' Reached both after the normal path and through Resume from the error handler. The label colour
' and status panel text are reset and the recordset is closed in either case.
NoContactFolder:
        Me.lblContactFolder.BackColor = Color.Empty
        StatusBar1.Panels(0).Text = ""
        Call Database_Access_Routines.PCRM_Status_Handling_Module("Set Contact Folder Settings For User. 020", True, 0)
        Call Database_Access_Routines.Close_Records(rstRecUsers)
        Call Database_Access_Routines.PCRM_Status_Handling_Module("Set Contact Folder Settings For User. 021", True, 0)
        Exit Sub
NoContactFolderError:
        MsgBox("Error on setting Contact Folder. Error: " & Err.Description, MsgBoxStyle.OkOnly, "torvolio Sync")
        Resume NoContactFolder
    End Sub
    ''' <summary>
    ''' Links a calendar folder to user iUserID. A Find on Calendar_Folder_EntryID decides the
    ''' activities table. A folder on no row gets a new UserN_Activities name. A folder already on
    ''' some row keeps that row's table name, or gets a new one if that name is blank. Outside the
    ''' Calendar_Export_Mashup conversion type, a folder found on another user's row is refused.
    ''' </summary>
    Private Sub Set_Calendar_Folder_Settings_For_User(ByVal strFolderName As String, ByVal strFolderEntryID As String, ByVal strFolderStoreID As String, ByVal iUserID As Integer, ByVal strCalendarStoreName As String)
        'iUserID = ID of the user to whom the contact folder belongs to.
        Dim rstRecUsers As New ADODB.Recordset
        Dim strCalTable As String
        On Error GoTo NoActivitiesFolderError

        Call Database_Access_Routines.Open_Records("Users", ADODB.CursorLocationEnum.adUseServer, "Selecting Calendar 2", rstRecUsers)

        With rstRecUsers
            If Not .BOF Then .MoveFirst()
            ' Find searches from the current row, hence the MoveFirst before it. The entry ID is
            ' placed between single quotes in the criteria string.
            Call .Find("[Calendar_Folder_EntryID] = '" & strFolderEntryID & "'")
            'Get a unused activity table name:
            Dim strActivityTable As String = ""
            If .EOF Then
                strActivityTable = Retrieve_New_Activity_Table_Name(rstRecUsers)
                bolUserSettingsChanged = True
            Else
                ' In Calendar_Export_Mashup mode the ownership check is skipped. Several users may
                ' then point at one calendar folder and take over the activities table name of the
                ' row that holds it.
                If ComboConversionType.SelectedIndex <> ContactFilterType.Calendar_Export_Mashup Then
                    If .Fields("ID").Value <> iUserID Then
                        MsgBox("Sharing of Calendar Folders is not allowed. Contact: " & .Fields("UserName").Value & " is already using that Calendar folder", MsgBoxStyle.OkOnly, "torvolio Sync")
                        .Close()
                        GoTo NoActivitiesFolder
                    End If
                End If
                ' If the name is empty after the null check, the row holding the folder has no
                ' activities table yet, so one is allocated.
                strCalTable = Database_Access_Routines.Check_For_DBNull_String_With_Value(.Fields("User_Activities_Database").Value)
                strActivityTable = strCalTable
                If strActivityTable.Length = 0 Then
                    strActivityTable = Retrieve_New_Activity_Table_Name(rstRecUsers)
                End If
            End If

            ' The allocator may have moved the cursor, so the search for the target user restarts
            ' from the first row.
            If Not .BOF Then .MoveFirst()
            Call .Find("ID = " & iUserID)
            If Not .EOF Then
                .Fields("Calendar_Folder_Name").Value = strFolderName
                .Fields("Calendar_Folder_EntryID").Value = strFolderEntryID
                .Fields("Calendar_Folder_StoreID").Value = strFolderStoreID
                .Fields("Calendar_Folder_Store_Name").Value = strCalendarStoreName
                .Fields("User_Activities_Database").Value = strActivityTable

                ' Unlike the contact routine, this replaces the stored profile whenever the text
                ' box differs from the current RDOSession profile.
                If Me.txtOutlookProfile.Text <> RDOSession.ProfileName Then
                    .Fields("Outlook_Profile_Name").Value = RDOSession.ProfileName
                    Me.txtOutlookProfile.Text = RDOSession.ProfileName
                End If

                d_Intelligent_Contact_Update_Date.Value = d_ACT_BeginDate
                d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
                bolUserSettingSyncChanged = True
                .Update()
                If Not .EOF Then .Move(0)
                Call .Requery()

            End If
        End With

        rstRecUsers.Close()
        Me.txtAppointments_Folder.Text = strFolderName
        Me.txtAppointment_EntryID.Text = strFolderEntryID
        Me.txtAppointment_StoreID.Text = strFolderStoreID
        Me.txtCalendarStoreName.Text = strCalendarStoreName
        ' Item 1 decoded from Current_User.Tag is passed to both calls. The tasks routine makes
        ' the same pair of calls, but with True as the second argument.
        Call Database_Access_Routines.Set_Default_Activity_Selection_For_User(Outlook_Modules.Get_Item_From_Coded_String(Me.Current_User.Tag, 1), False)
        Call Database_Access_Routines.Display_Activity_Selection_Options(Outlook_Modules.Get_Item_From_Coded_String(Me.Current_User.Tag, 1))
' Reached on success, after a refused shared folder, and through Resume after an error. In each
' case the folder label colour is reset and the recordset closed.
NoActivitiesFolder:
        Me.lblAppointmentFolder.BackColor = Color.Empty
        Call Database_Access_Routines.Close_Records(rstRecUsers)
        Exit Sub
NoActivitiesFolderError:
        MsgBox("Failed retrieving Activities folder. Error: " & Err.Description, MsgBoxStyle.OkOnly, "torvolio Sync")
        Resume NoActivitiesFolder
    End Sub
    ''' <summary>
    ''' Tries the names User1_Activities to User300_Activities in order and returns the first one
    ''' held by no row's User_Activities_Database, creating its index table through
    ''' Create_Index_Tablename. Example: with User1 and User2 taken, the Find for i = 3 reaches EOF
    ''' and the result is User3_Activities. If all 300 are taken, or an error is shown, the empty
    ''' string set at the top is returned. The caller's cursor is left wherever the last Find put
    ''' it.
    ''' </summary>
    Private Function Retrieve_New_Activity_Table_Name(ByRef rstRecordset As ADODB.Recordset) As String
        'This function will look for the next available number from 1 to300 to be used as the table name for the next 
        'user.
        Retrieve_New_Activity_Table_Name = ""
        On Error GoTo Retrieve_New_Activity_Table_Name_Error

        For i = 1 To 300
            With rstRecordset
                If Not .BOF Then .MoveFirst()
                Call .Find("User_Activities_Database = 'User" & i & "_Activities'")
                If .EOF Then
                    Retrieve_New_Activity_Table_Name = "User" & i & "_Activities"
                    Call Database_Access_Routines.Create_Index_Tablename(Retrieve_New_Activity_Table_Name, IndexTableType.iCalendar)
                    Exit For
                End If
            End With
        Next i
Retrieve_New_Activity_Table_Name_Exit:
        Exit Function
Retrieve_New_Activity_Table_Name_Error:
        MsgBox("Failed retrieving Activities unique name. Error: " & Err.Description, MsgBoxStyle.OkOnly, "torvolio Sync")
        Resume Retrieve_New_Activity_Table_Name_Exit
    End Function
    ''' <summary>
    ''' Opens its own EmailSettings recordset and applies the same first-free search to
    ''' EmailMatchupDatabase, trying EmailMatchup1 to EmailMatchup300. The index table is created
    ''' before the name is returned. The exit label closes the recordset after both success and
    ''' error. An empty result means no free number or a failed lookup.
    ''' </summary>
    Private Function Create_New_Email_Matchup_Table_Name() As String
        Create_New_Email_Matchup_Table_Name = ""
        Dim rstEmailMatchup As New ADODB.Recordset
        Dim iTableNumber As Integer
        On Error GoTo Create_New_Email_Matchup_Table_Name_Error
        Call Database_Access_Routines.Open_Records("EmailSettings", ADODB.CursorLocationEnum.adUseServer, "Creating Email Matchup 1 ", rstEmailMatchup)
        On Error GoTo Create_New_Email_Matchup_Table_Name_Error
        For iTableNumber = 1 To 300
            With rstEmailMatchup
                If Not .BOF Then .MoveFirst()
                Call .Find("EmailMatchupDatabase = 'EmailMatchup" & iTableNumber & "'")
                If .EOF Then
                    Call Database_Access_Routines.Create_Index_Tablename("EmailMatchup" & iTableNumber, IndexTableType.iEmailMatchList)
                    Create_New_Email_Matchup_Table_Name = "EmailMatchup" & iTableNumber
                    Exit For
                End If
            End With
        Next
Create_New_Email_Matchup_Table_Name_Exit:
        Call Database_Access_Routines.Close_Records(rstEmailMatchup)
        Exit Function
Create_New_Email_Matchup_Table_Name_Error:
        MsgBox("Failed Create New Email Matchup Table Name. Error: " & Err.Description, MsgBoxStyle.OkOnly, "torvolio Sync")
        Resume Create_New_Email_Matchup_Table_Name_Exit

    End Function
    ''' <summary>
    ''' Returns a Table_Creation_ID that pairs the first SyncContacts_UserN name held by no Users
    ''' row with a flag saying whether the table had to be created. A name that is free in Users but
    ''' already exists as a SQL table is reused with bolNewTable False, so
    ''' Set_Contact_Folder_Settings_For_User later empties it. Otherwise the index table is created
    ''' and bolNewTable is True. If all 300 names are taken, the structure keeps its default field
    ''' values. There is no local error handler, so errors go to the caller's.
    ''' </summary>
    Private Function Retrieve_New_Contact_Table_Name(ByRef rstRecordset As ADODB.Recordset) As GlobalVariables.Table_Creation_ID
        'This function will look for the next available number from 1 to 300 to be used as the table name for the next 
        'user.
        Dim strTableName As String = ""
        Retrieve_New_Contact_Table_Name = New GlobalVariables.Table_Creation_ID
        For i = 1 To 300
            strTableName = "SyncContacts_User" & i
            With rstRecordset
                If Not .BOF Then .MoveFirst()
                Call .Find("[User_Contacts_Database] = '" & strTableName & "'")
                If .EOF Then
                    'Good that name is available:
                    Dim strCheckTableName As String = "SyncContacts_User" & i
                    Dim myConnection As ADODB.Connection = Nothing
                    If Database_Access_Routines.Does_SQL_Table_Exist(strCheckTableName, myConnection) Then
                        'Good as it already exist. creating now would simply reuse the previously created table
                        Retrieve_New_Contact_Table_Name.strTableName = "SyncContacts_User" & i
                        Retrieve_New_Contact_Table_Name.bolNewTable = False
                    Else
                        Retrieve_New_Contact_Table_Name.strTableName = "SyncContacts_User" & i
                        Retrieve_New_Contact_Table_Name.bolNewTable = True
                        Call Database_Access_Routines.Create_Index_Tablename(Retrieve_New_Contact_Table_Name.strTableName, IndexTableType.iContactsAndCompanies)
                    End If
                    Exit For
                End If
            End With
        Next i
    End Function
    ''' <summary>
    ''' Uses the same first-free search as the activities allocator, over User1_Tasks to
    ''' User300_Tasks, and creates the index table for the chosen name. It returns an empty string
    ''' when all 300 are taken and, having no handler of its own, passes errors to the caller.
    ''' </summary>
    Private Function Retrieve_New_Tasks_Table_Name(ByRef rstRecordset As ADODB.Recordset) As String
        'This function will look for the next available number from 1 to300 to be used as the table name for the next 
        'user.
        Retrieve_New_Tasks_Table_Name = ""
        For i = 1 To 300
            With rstRecordset
                If Not .BOF Then .MoveFirst()
                Call .Find("User_Tasks_Database = 'User" & i & "_Tasks'")
                If .EOF Then
                    Retrieve_New_Tasks_Table_Name = "User" & i & "_Tasks"
                    Call Database_Access_Routines.Create_Index_Tablename(Retrieve_New_Tasks_Table_Name, IndexTableType.iTasks)
                    Exit For
                End If
            End With
        Next i

    End Function
    Private Sub Set_Tasks_Folder_Settings_For_User(ByVal strFolderName As String, ByVal strFolderEntryID As String, ByVal strFolderStoreID As String, ByVal iUserID As Integer, ByVal strTasksStoreName As String)
        'iUserID = ID of the user to whom the contact folder belongs to.

        Dim rstRecUsers As New ADODB.Recordset
        On Error GoTo Set_Tasks_Folder_Settings_For_User_Error

        Call Database_Access_Routines.Open_Records("Users", ADODB.CursorLocationEnum.adUseServer, "Opening Task Database: 2234", rstRecUsers)

        With rstRecUsers
            If Not .BOF Then .MoveFirst()
            ' Uses the contact scan's skip rules with the ownership test inverted: the loop exits
            ' on a matching entry ID whose ACT_Item_ID differs from txtCurrentUserID.
            Do While Not .EOF
                If IsDBNull(rstRecUsers.Fields("Todo_Folder_EntryID").Value) Then
                    .MoveNext()
                Else
                    If .Fields("Todo_Folder_EntryID").Value <> strFolderEntryID And Not .EOF Then
                        .MoveNext()
                    Else
                        If .Fields("ACT_Item_ID").Value <> Me.txtCurrentUserID.Text Then
                            Exit Do
                        Else
                            .MoveNext()
                        End If
                    End If
                End If
            Loop
            If Not .EOF Then
                'This specific folder is being used by another user - cannot share this folder
                MsgBox("Sharing of Tasks Folders is not allowed. Contact: " & .Fields("UserName").Value & " is already using that Task folder", MsgBoxStyle.OkOnly, "torvolio Sync")
                .Close()
                GoTo Set_Tasks_Folder_Settings_For_User_Exit
            End If
            Dim strTasksTableName As String = ""
            ' A new name is chosen even when the user's row already names a tasks table, because
            ' that existing name counts as taken during the search.
            strTasksTableName = Retrieve_New_Tasks_Table_Name(rstRecUsers)
            If Not .BOF Then .MoveFirst()
            Call .Find("ID = " & iUserID)
            If Not .EOF Then
                .Fields("Todo_Folder_Name").Value = strFolderName
                .Fields("Todo_Folder_EntryID").Value = strFolderEntryID
                .Fields("Todo_Folder_StoreID").Value = strFolderStoreID
                .Fields("User_Tasks_Database").Value = strTasksTableName
                .Fields("Tasks_Folder_Store_Name").Value = strTasksStoreName

                If Me.txtOutlookProfile.Text <> RDOSession.ProfileName Then
                    .Fields("Outlook_Profile_Name").Value = RDOSession.ProfileName
                    Me.txtOutlookProfile.Text = RDOSession.ProfileName
                End If

                d_Intelligent_Contact_Update_Date.Value = d_ACT_BeginDate
                d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
                bolUserSettingSyncChanged = True
                .Update()
                .Requery()
            End If
            .Close()
            Me.txtTask_Folder.Text = strFolderName
            Me.txtTask_Folder_EntryID.Text = strFolderEntryID
            Me.txtTask_Folder_StoreID.Text = strFolderStoreID
            Me.txtTasksStoreName.Text = strTasksStoreName

            ' This runs even when no row with iUserID was found, so the text box still follows the
            ' current RDOSession profile.
            If Me.txtOutlookProfile.Text <> RDOSession.ProfileName Then
                Me.txtOutlookProfile.Text = RDOSession.ProfileName
            End If

            ' Clears any rows already in the allocated table, whether it was just created or
            ' already present under that name.
            Call actLOGIN.Delete_All_Records_In_Recordset(strTasksTableName)

            rstRecUsers = Nothing
            rstRecUsers = Nothing
            Call Database_Access_Routines.Set_Default_Activity_Selection_For_User(Outlook_Modules.Get_Item_From_Coded_String(Me.Current_User.Tag, 1), True)
            Call Database_Access_Routines.Display_Activity_Selection_Options(Outlook_Modules.Get_Item_From_Coded_String(Me.Current_User.Tag, 1))
        End With
' Shared exit for success, a refused shared folder and the error handler's Resume. It closes the
' recordset and resets the tasks label colour.
Set_Tasks_Folder_Settings_For_User_Exit:
        Call Database_Access_Routines.Close_Records(rstRecUsers)
        Me.lblTodosFolder.BackColor = Color.Empty
        Exit Sub
Set_Tasks_Folder_Settings_For_User_Error:
        MsgBox("Failed retrieving Tasks folder. Error: " & Err.Description, MsgBoxStyle.OkOnly, "torvolio Sync")
        Resume Set_Tasks_Folder_Settings_For_User_Exit

    End Sub


#Region "Changed Boxes and Settings"
    ''' <summary>
    ''' While bolFirstTimeUp is set, the permission check is skipped and bolUserSettingsChanged
    ''' keeps its earlier value. Otherwise it takes the result of Check_If_User_Can_Modify_Settings.
    ''' Whenever the flag is True, the calendar update date is rewound.
    ''' </summary>
    Private Sub txtGroupSelected_TextChanged(sender As Object, e As EventArgs) Handles txtGroupSelected.TextChanged
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolUserSettingsChanged Then d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
    End Sub

    ''' <summary>
    ''' Show opens frmSelectGroup without waiting, so the flag test below runs as soon as the form
    ''' appears and sees the flags as they were before any group is picked. Both date assignments
    ''' after the colon belong to the single-line If.
    ''' </summary>
    Private Sub SelectGroup_Click(sender As Object, e As EventArgs) Handles Button29.Click
        If Not Check_If_User_Can_Modify_Settings() Then Exit Sub
        Dim frmShowGroup As New frmSelectGroup
        frmShowGroup.Show()
        If bolUserSettingsChanged Or bolUserSettingSyncChanged Or bolUserSettingBodyTextChanged Then d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate : d_Intelligent_Contact_Update_Date.Value = d_ACT_BeginDate
    End Sub

    Private Sub chkConvertAlarms_CheckedChanged_1(sender As Object, e As EventArgs) Handles chkConvertAlarms.CheckedChanged
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        ' The alarm filter combo follows the check box state whether or not the permission check
        ' allowed the change.
        If chkConvertAlarms.Checked Then
            Me.ComboAlarmFilter.Enabled = True
        Else
            Me.ComboAlarmFilter.Enabled = False
        End If
        If bolUserSettingsChanged Then d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
    End Sub

    ''' <summary>
    ''' Follows the same pattern as the group text handler: a permission-gated change flag, then a
    ''' rewind of the calendar update date.
    ''' </summary>
    Private Sub chkEnablePrivateActivities_CheckedChanged_1(sender As Object, e As EventArgs) Handles chkEnablePrivateActivities.CheckedChanged
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolUserSettingsChanged Then d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
    End Sub

    ''' <summary>
    ''' Gated the same way as the other check boxes. Only the calendar update date is rewound, not
    ''' the contact one.
    ''' </summary>
    Private Sub chkAddDateToSubject_CheckedChanged_1(sender As Object, e As EventArgs) Handles chkAddDateToSubject.CheckedChanged
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolUserSettingsChanged Then d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
    End Sub
#End Region


#End Region

End Class
