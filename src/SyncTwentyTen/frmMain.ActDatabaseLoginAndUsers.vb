' Switches the program to a newly chosen ACT database, builds the local Users table from that
' database's user list, and wires the field-mapping lists that pair ACT fields with
' Exchange/Outlook fields. Open_New_ACT_Database_Login_And_Set_All_Fields logs in through actLOGIN
' and saves the database path and credentials to the Database_Setting table. It then empties the
' per-database tables, calls Add_ACT_Users_To_User_Database to refill Users, and refreshes the
' interface lists in order. Add_ACT_User_To_User_Database adds one named user row and list entry.
' The click handlers share Current_Field_To_Convert and Current_Outlook_Item, so both lists must
' be clicked before AddOutlookField can save a match.
Imports System.IO
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports System.Runtime.InteropServices
Imports System.Data.SqlClient
Imports System.Security.AccessControl
Imports Microsoft.VisualBasic.ApplicationServices
Imports Sync_Twenty_Ten.Add_In_Express
Imports Microsoft.Office.Interop
Imports Act.Framework.Resources
Imports Act.Framework.ActLogon
Imports Microsoft.Win32
Imports System.Resources
Imports System.Deployment.Application
Imports ADODB
Imports Act.Framework.Users

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Outlook/Exchange field row last clicked in ListNewOutlookFields; AddOutlookField_Click_1
    ''' reads it and requires it to be set.
    ''' </summary>
    Public Current_Outlook_Item As ListViewItem

    ''' <summary>
    ''' Held True only while User_Data_Retrieve_To_List runs during a database switch.
    ''' </summary>
    Private bolDisplayingUserInfo As Boolean
    ''' <summary>
    ''' Returns True only after a successful login and a full rebuild of local settings. Returns
    ''' False (the Boolean default) if the user declines a retry, if ACTFM reports no logon, or if
    ''' an error reaches ErrorHandler.
    ''' </summary>
    Public Function Open_New_ACT_Database_Login_And_Set_All_Fields(ByVal strNewACTDatabase As String, ByVal bolSetSyncOption As Boolean) As Boolean

        ' Any error jumps to ErrorHandler, which logs strCheckpoint, so each step below updates
        ' strCheckpoint to show how far the routine got.
        On Error GoTo ErrorHandler

        Dim strCheckpoint As String

        strCheckpoint = "DBG:20000: Open_New_ACT_Database. Filename= " & strNewACTDatabase
        ' Debug tracing is written only when DB_Level.iDB_Login_And_Database is set; strCheckpoint
        ' is updated either way.
        If DB_Level.iDB_Login_And_Database = True Then
            PCRM_Status_Handling_Module("DBG:20000: Open_New_ACT_Database. Filename= " & strNewACTDatabase, True, 0)
        End If

        Dim strAlertActPassword As String = ""
        Dim strAlertActUsername As String = ""

        strCheckpoint = "DBG:20000-a: Open_New_ACT_Database. Filename= " & strNewACTDatabase
        If DB_Level.iDB_Login_And_Database = True Then
            PCRM_Status_Handling_Module("DBG:20000-a: Open_New_ACT_Database. Filename= " & strNewACTDatabase, True, 0)
        End If

        ' Created before the login loop so that Close_Records at ExitHandler always has an object
        ' to close, even when login never succeeds.
        rstDatabaseSettings = New ADODB.Recordset

        strCheckpoint = "DBG:20000-b: Open_New_ACT_Database. Filename= " & strNewACTDatabase
        If DB_Level.iDB_Login_And_Database = True Then
            PCRM_Status_Handling_Module("DBG:20000-b: Open_New_ACT_Database. Filename= " & strNewACTDatabase, True, 0)
        End If

        strCheckpoint = "DBG:20001: Open_New_ACT_Database. Filename= " & strNewACTDatabase
        If DB_Level.iDB_Login_And_Database = True Then
            PCRM_Status_Handling_Module("DBG:20001: Open_New_ACT_Database. Filename= " & strNewACTDatabase, True, 0)
        End If

        'Now login to the Act Database
        Dim strActUsername As String
        Dim strActPassword As String

        ' Username and password start empty; the returned Login_Record supplies the credentials
        ' actually used, and those are what get saved below.
        strActUsername = ""
        strActPassword = ""

        strCheckpoint = "DBG:20002: Open_New_ACT_Database: Username: " & strActUsername
        If DB_Level.iDB_Login_And_Database = True Then
            PCRM_Status_Handling_Module("DBG:20002: Open_New_ACT_Database: Username: " & strActUsername, True, 0)
        End If

        ' Repeats the login until it succeeds, which leaves through Return True, or until the user
        ' answers No, which leaves through Exit Do and returns False.
        Do
            ' Errors are switched to Resume Next only around the login call, so a failure can be
            ' checked through Err instead of jumping to ErrorHandler.
            On Error Resume Next
            Dim tmprecLoginInfo As Login_Record = actLOGIN.ACT_Login_With_Username_And_Password(strActUsername, strActUsername, strActPassword, strNewACTDatabase, True)
            If Err.Number <> 0 Then
                ' Error 53 is handled as a wrong ACT version or build. The user picks the build in
                ' frmChangeACTVersion and is told to re-select the database, and End then
                ' terminates the whole application.
                If Err.Number = 53 Then
                    If DB_Level.iDB_Login_And_Database = True Then
                        PCRM_Status_Handling_Module("Error on ONADLASAD: " & Err.Number & ", " & Err.Description, True, 0)
                    End If
                    Dim frmTempChangeVersion As New frmChangeACTVersion
                    frmTempChangeVersion.TxtMessage.Text = "The Act! version and build number being used by torvolio Sync is incorrect. Please select the correct Act! Build number." & vbCrLf & "You can find the correct build number in the Help->About Act! screen in Act!"
                    frmTempChangeVersion.ShowDialog()
                    MsgBox("torvolio Sync will exit." & vbCrLf & "You must re-select your database." & vbCrLf & vbCrLf & "If this error persists, contact support at http://www.support.example.", , "torvolio Sync")
                    End
                Else
                    ' Any other login error is cleared, and the loop goes on to test
                    ' bolLoginSuccess on the returned record.
                    Err.Clear()
                End If
            End If
            ' Normal handling is restored so that later failures are logged with their checkpoint.
            On Error GoTo ErrorHandler

            strCheckpoint = "OFL:2004"
            If tmprecLoginInfo.bolLoginSuccess = True Then 'Login to the Act! database was successful

                ' A success flag alone is not enough; ACTFM must also report an active logon,
                ' otherwise the function returns False.
                If Is_ACT_Logged_On() = False Then
                    Exit Function
                End If

                strCheckpoint = "Open_New_ACT_Database 3"
                If DB_Level.iDB_Login_And_Database = True Then
                    PCRM_Status_Handling_Module("Open_New_ACT_Database 3", True, 0)
                End If

                'ACTFM automatically opens the new database; no need to open it.

                strCheckpoint = "Open_New_ACT_Database 6"
                ListUsers.Items.Clear()

                strCheckpoint = "Open_New_ACT_Database 7"
                If DB_Level.iDB_Login_And_Database = True Then
                    PCRM_Status_Handling_Module("Open_New_ACT_Database 7", True, 0)
                End If
                ' Database_Setting holds a single row. When the table is empty a row is added;
                ' otherwise the row the recordset opens on is overwritten.
                Open_Records("Database_Setting", ADODB.CursorLocationEnum.adUseServer, "Browse File OK: 2", rstDatabaseSettings)
                strCheckpoint = "Open_New_ACT_Database 8"
                If DB_Level.iDB_Login_And_Database = True Then
                    PCRM_Status_Handling_Module("Open_New_ACT_Database 8", True, 0)
                End If
                If rstDatabaseSettings.RecordCount = 0 Then
                    rstDatabaseSettings.AddNew()
                End If
                strCheckpoint = "Open_New_ACT_Database 9"
                rstDatabaseSettings.Fields("Database").Value = strNewACTDatabase
                rstDatabaseSettings.Fields("Username").Value = tmprecLoginInfo.strUsername
                ' Only the encrypted password is stored in the table, while the text box and
                ' ACT_Admin_Password below keep the plain value for this session.
                rstDatabaseSettings.Fields("Password").Value = MyEncryptor.EncryptData(tmprecLoginInfo.strPassword)

                strCheckpoint = "Open_New_ACT_Database 10"
                rstDatabaseSettings.Update()

                strCheckpoint = "Open_New_ACT_Database 11"
                Close_Records(rstDatabaseSettings)

                txtDatabase.Text = strNewACTDatabase

                ' bolFirstTimeUp is True only while the admin text boxes are assigned, then set
                ' back to False.
                bolFirstTimeUp = True

                txtAdminUsername.Text = tmprecLoginInfo.strUsername
                txtAdminPassword.Text = tmprecLoginInfo.strPassword

                ACT_Admin_Username = tmprecLoginInfo.strUsername
                ACT_Admin_Password = tmprecLoginInfo.strPassword

                bolFirstTimeUp = False

                strCheckpoint = "Open_New_ACT_Database 12"
                If DB_Level.iDB_Login_And_Database = True Then
                    PCRM_Status_Handling_Module("Open_New_ACT_Database 12", True, 0)
                End If
                ' Users and the settings tables tied to the previous database are emptied first,
                ' so the rebuild below starts clean. Users must be empty before
                ' Add_ACT_Users_To_User_Database runs, or every user would be added a second time.
                actLOGIN.Delete_All_Records_In_Recordset("Users")

                actLOGIN.Delete_All_Records_In_Recordset("User_Sync_Settings")

                actLOGIN.Delete_All_Records_In_Recordset("User_Body_Text_Settings")

                actLOGIN.Delete_All_Records_In_Recordset("EmailSettings")

                actLOGIN.Delete_All_Records_In_Recordset("BouncedEmailsExceptions")

                actLOGIN.Delete_All_Records_In_Recordset("Activities")

                actLOGIN.Delete_All_Records_In_Recordset("Email_Parsing_Strategy")

                Database_Access_Routines.Remove_All_Indexes(False, 30)

                strCheckpoint = "Open_New_ACT_Database 13"
                If DB_Level.iDB_Login_And_Database = True Then
                    PCRM_Status_Handling_Module("Open_New_ACT_Database 13", True, 0)
                End If
                strCheckpoint = "Open_New_ACT_Database 14"
                ' Field_Match is cleared before Initialize_Database_Fields rebuilds the field
                ' lists for the new database.
                actLOGIN.Delete_All_Records_In_Recordset("Field_Match")
                If DB_Level.iDB_Login_And_Database = True Then
                    PCRM_Status_Handling_Module("Open_New_ACT_Database 14", True, 0)
                End If
                strCheckpoint = "Open_New_ACT_Database 15"
                ' Reads the admin text boxes filled above to decide which users are enabled, so it
                ' must run after they are set.
                Add_ACT_Users_To_User_Database(bolSetSyncOption)
                If DB_Level.iDB_Login_And_Database = True Then
                    PCRM_Status_Handling_Module("Open_New_ACT_Database 15", True, 0)
                End If

                Retrieve_Exclusions_And_Enter_Into_Existing_Database()

                ' Activities are refreshed from the open ACTFM session before the interface list
                ' is redrawn from them.
                Refresh_Activities_On_An_Open_ACTFM()
                List_Activities_List_On_Interface()

                strCheckpoint = "Open_New_ACT_Database 17"
                actLOGIN.Initialize_Database_Fields()

                If DB_Level.iDB_Login_And_Database = True Then
                    PCRM_Status_Handling_Module("Open_New_ACT_Database 17", True, 0)
                End If
                actLOGIN.Initialize_History_Filter_Fields()
                actLOGIN.Display_History_Filters()

                bolDisplayingUserInfo = True
                ' bolDisplayingUserInfo brackets the user list refresh and is cleared as soon as
                ' it returns.
                User_Data_Retrieve_To_List()
                bolDisplayingUserInfo = False
                ' Outlook folder choices from the previous database are blanked because they do
                ' not carry over.
                txtAppointments_Folder.Text = ""
                txtContactFolder.Text = ""
                txtTask_Folder.Text = ""

                Refresh_Opportunity_Lists()
                Refresh_Activities_And_History_Types()

                strCheckpoint = "Open_New_ACT_Database 18"
                Return True

            Else
                ' Yes leaves the loop running for another login attempt; No exits the loop, and
                ' the function returns False.
                Dim MB As MsgBoxResult = MsgBox("The login to the Act! database failed. Do you want to try again?", vbYesNo + MsgBoxStyle.DefaultButton1 + MsgBoxStyle.ApplicationModal, "torvolio Sync")

                If MB = vbYes Then
                    'Try Again
                Else
                    Exit Do
                End If
            End If
        Loop

        strCheckpoint = "Open_New_ACT_Database 19"
        If DB_Level.iDB_Login_And_Database = True Then
            PCRM_Status_Handling_Module("Open_New_ACT_Database 19", True, 0)
        End If

' Reached after a declined retry or from ErrorHandler. Return True above bypasses this point, but
' rstDatabaseSettings has already been closed on that path.
ExitHandler:

        strCheckpoint = "Open_New_ACT_Database 20"
        Close_Records(rstDatabaseSettings)

        Exit Function

ErrorHandler:
        ' Resume ExitHandler clears the error state before the recordset is closed and the
        ' function returns False.
        PCRM_Status_Handling_Module("Error " & Err.Number & ", " & strCheckpoint & " on Open New ACT Database Login And set all fields. Error: " & Err.Description, True, 0)
        Resume ExitHandler

    End Function
    ''' <summary>
    ''' Any error while reading ACTFM.IsLoggedOn, such as an ACTFM that does not exist, makes this
    ''' return False instead of raising.
    ''' </summary>
    Public Function Is_ACT_Logged_On() As Boolean
        On Error GoTo ErrorHandler

        Is_ACT_Logged_On = False

        Is_ACT_Logged_On = ACTFM.IsLoggedOn

        Exit Function

ErrorHandler:
        Is_ACT_Logged_On = False
        Resume ExitHandler
ExitHandler:
    End Function
    ''' <summary>
    ''' Adds one Users row for each ACT user that has a display name, reading the users by index
    ''' from 0 to Count - 1. It fills each row with default sync settings and records the admin
    ''' user's row ID in registry key 10. Nothing is written when ACTFM is not logged on or there
    ''' are no users.
    ''' </summary>
    Private Sub Add_ACT_Users_To_User_Database(ByVal bolSyncOptions As Boolean)
        Dim iUserCounter As Integer
        Dim strTempName As String
        Dim strTempID As String

        Dim Temp_User As act.framework.users.User
        Dim rstTemp As New ADODB.Recordset

        On Error GoTo ErrorHandler

        If ACTFM.IsLoggedOn Then
            Dim inum As Integer = ACTFM.Users.Users.Count
            If inum > 0 Then
                Open_Records("Users", ADODB.CursorLocationEnum.adUseServer, "Add ACT users for user database: 5", rstTemp)
                'Now Enumerate over the users and fill in the user database.

                For iUserCounter = 0 To inum - 1
                    ' Users whose DisplayName is Nothing are skipped and get no row.
                    If ACTFM.Users.Users.Item(iUserCounter).DisplayName IsNot Nothing Then


                        strTempName = ACTFM.Users.Users.Item(iUserCounter).DisplayName.ToString
                        Temp_User = ACTFM.Users.Users(iUserCounter)

                        With rstTemp
                            .AddNew()
                            .Fields("UserName").Value = strTempName

                            .Fields("UserNameLogin").Value = ACTFM.Users.Users.Item(iUserCounter).UserLogOn.ToString

                            strTempID = ACTFM.Users.Users(iUserCounter).ID.ToString

                            ' With no admin username, every user is enabled and given the admin
                            ' password. Otherwise only the user whose logon matches ignoring case
                            ' is enabled, so "ADMIN" matches "admin" and the other users are added
                            ' disabled.
                            If frmMainInterface.txtAdminUsername.Text = "" Then
                                .Fields("Enabled").Value = True
                                ' ADO looks up field names without regard to case, so
                                ' UsernameLogin is the same field as UserNameLogin set above. For
                                ' enabled users this replaces the logon copied there, while
                                ' disabled users keep their own logon.
                                .Fields("UsernameLogin").Value = ""
                                .Fields("Password").Value = MyEncryptor.EncryptData(txtAdminPassword.Text)
                            Else
                                If UCase(ACTFM.Users.Users.Item(iUserCounter).UserLogOn.ToString) = UCase(frmMainInterface.txtAdminUsername.Text) Then
                                    .Fields("Enabled").Value = True
                                    .Fields("UsernameLogin").Value = txtAdminUsername.Text
                                    .Fields("Password").Value = MyEncryptor.EncryptData(txtAdminPassword.Text)
                                Else
                                    .Fields("Enabled").Value = False
                                End If

                            End If

                            .Fields("Contact_Updater_Enabled").Value = True

                            .Fields("ACT_Item_ID").Value = strTempID

                            .Fields("strUserMyRecordID").Value = ACTFM.Users.Users.Item(iUserCounter).MyRecord.ToString

                            .Fields("Conversion_Type").Value = ContactFilterType.ConvertAllContacts

                            .Fields("Outlook_OR_Exchange").Value = Transport_Options.Outlook
                            .Fields("Add_Name_To_Subject_Line").Value = True
                            .Fields("Include_Private_Activities").Value = True
                            .Fields("Add_Phone_Number_To_Activity").Value = True
                            .Fields("Add_Date_To_Subject_Line").Value = False
                            .Fields("Add_Company_Name_To_Subject_Line").Value = True
                            .Fields("Add_Owner").Value = False
                            .Fields("Convert_Private_Contacts").Value = True
                            .Fields("Calls_Where_To_Go").Value = 0
                            .Fields("Convert_Todos").Value = True
                            .Fields("Convert_Calls").Value = True
                            .Fields("Convert_Meetings").Value = True
                            .Fields("Convert_Alarms").Value = False
                            .Fields("Convert_Cleared_Activities").Value = False
                            .Fields("Modify_Calendar_Subject").Value = False
                            .Fields("Modify_Tasks_Subject").Value = False
                            .Fields("Exclude_MyRecord_Activity_Modifications").Value = True

                            .Fields("Tag_Calls").Value = True
                            .Fields("Tag_Calls_Text").Value = "Call: "
                            .Fields("Tag_Meetings").Value = True
                            .Fields("Tag_Meetings_Text").Value = "Mtng: "
                            .Fields("Tag_Todos").Value = False
                            .Fields("Tag_Todos_Text").Value = "Todo: "
                            .Fields("Tag_Opportunities").Value = False
                            .Fields("Tag_Opportunities_Text").Value = "Opport: "

                            .Fields("ActivitiesDateFilterOption").Value = ActivitiesFilterSetting.DoNot_Use_Date_Filter
                            .Fields("ActivitiesDateFilter").Value = Now()
                            .Fields("ActivitiesDateFilterMonthsBefore").Value = 6

                            .Fields("Contact_Form").Value = "Default"
                            .Fields("Calendar_Form").Value = "Default"
                            .Fields("Tasks_Form").Value = "Default"
                            .Fields("FileAsUserOption").Value = 5
                            .Fields("Contact_Form").Value = "IPM.Contact"
                            .Fields("Calendar_Form").Value = "IPM.Appointment"
                            .Fields("Tasks_Form").Value = "IPM.Task"

                            rstTemp.Fields("strUserMyRecordID").Value = ACTFM.Users.Users.Item(iUserCounter).MyRecord.ToString

                            ' Active users are marked active and inactive users inactive; a user
                            ' with any other status leaves IsActive as the new row holds it.
                            If ACTFM.Users.Users.Item(iUserCounter).Status = Status.Active Then
                                If rstTemp.Fields("IsActive").Value <> True Then
                                    rstTemp.Fields("IsActive").Value = True
                                End If
                            ElseIf ACTFM.Users.Users.Item(iUserCounter).Status = Status.Inactive Then
                                rstTemp.Fields("IsActive").Value = False
                            End If


                            .Update()
                            ' The ID is read after Update, so it is the value the table holds for
                            ' the row just saved.
                            Dim strTemp_ID As String = .Fields("ID").Value

                            ' With no admin name every user writes key 10, so the last user
                            ' processed wins. The comparison here ignores case, like the
                            ' Enabled check above.
                            If frmMainInterface.txtAdminUsername.Text = "" Then
                                Call Set_Registry_Data(10, strTemp_ID)
                            Else
                                If UCase(ACTFM.Users.Users.Item(iUserCounter).UserLogOn.ToString) = UCase(frmMainInterface.txtAdminUsername.Text) Then
                                    Call Set_Registry_Data(10, strTemp_ID)
                                End If
                            End If


                            ' Requery refreshes the recordset before the next user's AddNew.
                            .Requery()

                        End With

                    End If
                Next

            End If
        End If

        Close_Records(rstTemp)

        Exit Sub
ErrorHandler:
        ' An error stops the loop, so users after the failing one are not added; the message is
        ' shown and the recordset closed.
        MsgBox("Error on Add ACT Users To User Database. Error: " & Err.Description, , "torvolio Sync")
        Close_Records(rstTemp)
        Resume ExitHandler

ExitHandler:

    End Sub

    Private Sub Scroll_Through_The_User_List_With_No_Purpose_At_All()

        If ACTFM.IsLoggedOn Then
            Dim inum As Integer = ACTFM.Users.Users.Count
            If inum > 0 Then
                Dim iUserCounter As Integer
                Dim strTempName As String
                Dim Temp_User As act.framework.users.User
                For iUserCounter = 0 To inum - 1
                    strTempName = ACTFM.Users.Users.Item(iUserCounter).DisplayName.ToString
                    Try
                        Temp_User = ACTFM.Users.Users(iUserCounter)
                    Catch ex As Exception
                        Err.Clear()
                    End Try
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds a single user by name: it is refused with a message if the name already exists, and
    ''' otherwise is saved disabled and shown in bold in ListUsers. With bolSetAdminAsDefaul the row
    ''' takes the given admin login and encrypted password; otherwise it takes its own name as login
    ''' and an empty password.
    ''' </summary>
    Public Sub Add_ACT_User_To_User_Database(ByVal strACTUsername As String, Optional bolSetAdminAsDefaul As Boolean = False, Optional strAdminUsername As String = "", Optional strAdminPassword As String = "")
        Dim rstTemp As New ADODB.Recordset
        Dim TempUserItemAdded As ListViewItem
        Dim lNewUserID As Long
        On Error GoTo ErrorHandler


        Open_Records("Users", ADODB.CursorLocationEnum.adUseServer, "Add ACT users for user database: 5", rstTemp)

        ' Find searches forward from the current record, so the cursor is moved to the first
        ' record to cover the whole table.
        If Not rstTemp.BOF Then
            rstTemp.MoveFirst()
        End If

        ' After Find, EOF means no match. Any other position means the name is already taken, and
        ' the routine stops there.
        rstTemp.Find("Username = " & Search_String_Quote_Fixer(strACTUsername), , SearchDirectionEnum.adSearchForward)

        If Not rstTemp.EOF Then
            MsgBox("A user with username: " & strACTUsername & " already exists. Please enter a different username.", , "torvolio Sync")
            Close_Records(rstTemp)
            Exit Sub
        End If

        With rstTemp
            .AddNew()
            .Fields("UserName").Value = strACTUsername
            If bolSetAdminAsDefaul = True Then
                .Fields("UserNameLogin").Value = strAdminUsername
                .Fields("Password").Value = MyEncryptor.EncryptData(strAdminPassword)
            Else
                .Fields("UserNameLogin").Value = strACTUsername
                .Fields("Password").Value = ""
            End If

            .Fields("Enabled").Value = False
            .Fields("ACT_Item_ID").Value = ""

            .Fields("Conversion_Type").Value = ContactFilterType.ConvertAllContacts

            .Fields("Contact_Updater_Enabled").Value = False
            .Fields("ActivitiesUpdaterEnabled").Value = False
            .Fields("ActivitiesUpdaterDate").Value = d_ACT_BeginDate


            .Fields("Add_Name_To_Subject_Line").Value = True
            .Fields("Include_Private_Activities").Value = True
            .Fields("Add_Phone_Number_To_Activity").Value = True
            .Fields("Add_Date_To_Subject_Line").Value = False
            .Fields("Add_Company_Name_To_Subject_Line").Value = True
            .Fields("Add_Owner").Value = False

            .Fields("Convert_Private_Contacts").Value = True
            .Fields("Calls_Where_To_Go").Value = 0
            .Fields("Convert_Todos").Value = True
            .Fields("Convert_Calls").Value = True
            .Fields("Convert_Meetings").Value = True
            .Fields("Convert_Alarms").Value = False
            .Fields("Convert_Cleared_Activities").Value = False

            .Fields("Modify_Calendar_Subject").Value = True
            .Fields("Modify_Tasks_Subject").Value = True
            .Fields("Exclude_MyRecord_Activity_Modifications").Value = True

            .Fields("Tag_Calls").Value = True
            .Fields("Tag_Calls_Text").Value = "Call: "
            .Fields("Tag_Meetings").Value = True
            .Fields("Tag_Meetings_Text").Value = "Mtng: "
            .Fields("Tag_Todos").Value = True
            .Fields("Tag_Todos_Text").Value = "Todo: "
            .Fields("Tag_Opportunities").Value = False
            .Fields("Tag_Opportunities_Text").Value = "Opport: "

            .Fields("ActivitiesDateFilterOption").Value = ActivitiesFilterSetting.DoNot_Use_Date_Filter
            .Fields("ActivitiesDateFilter").Value = Now()
            .Fields("ActivitiesDateFilterMonthsBefore").Value = 6

            .Fields("Opportunities_To_Tasks_Enabled").Value = False

            .Fields("Contact_Form").Value = "Default"
            .Fields("Calendar_Form").Value = "Default"
            .Fields("Tasks_Form").Value = "Default"
            .Fields("FileAsUserOption").Value = 5
            .Fields("Contact_Form").Value = "IPM.Contact"
            .Fields("Calendar_Form").Value = "IPM.Appointment"
            .Fields("Tasks_Form").Value = "IPM.Task"


            .Update()

            ' After Requery the new row is found again by username to read its ID.
            .Requery()
            If Not rstTemp.BOF Then
                rstTemp.MoveFirst()
            End If

            rstTemp.Find("Username = " & Search_String_Quote_Fixer(strACTUsername), , SearchDirectionEnum.adSearchForward)

            If Not rstTemp.EOF Then
                lNewUserID = .Fields("ID").Value
                bolFirstTimeUp = True
                TempUserItemAdded = ListUsers.Items.Add(strACTUsername)
                bolFirstTimeUp = False
                ' The list item's Tag codes the new row ID between "-:::-" markers; for ID 42 it
                ' is "-:::-42-:::--:::-U-:::-".
                TempUserItemAdded.Tag = "-:::-" & CStr(lNewUserID) & "-:::--:::-U-:::-"

                TempUserItemAdded.Font = New System.Drawing.Font(TempUserItemAdded.Font, FontStyle.Bold)

                Close_Records(rstTemp)

                Exit Sub
            End If

        End With

        Close_Records(rstTemp)

        Exit Sub
ErrorHandler:
        MsgBox("Error on Add ACT Users To User Database. Error: " & Err.Description, , "torvolio Sync")
        Close_Records(rstTemp)
        Resume ExitHandler

ExitHandler:

    End Sub
    ''' <summary>
    ''' Runs on Click. The previously highlighted ACT field row is reset to black on white before
    ''' the newly selected row is highlighted white on blue.
    ''' </summary>
    Private Sub ListFieldsToConvert_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListFieldsToConvert.Click
        On Error GoTo ErrorHandler

        If Current_Field_To_Convert IsNot Nothing Then
            Current_Field_To_Convert.ForeColor = Color.Black
            Current_Field_To_Convert.BackColor = Color.White
        End If

        ' When nothing is selected this line raises, and the handler exits silently. The old row
        ' is already un-highlighted at that point, and Current_Field_To_Convert keeps pointing at
        ' it.
        Current_Field_To_Convert = ListFieldsToConvert.SelectedItems(0)

        Current_Field_To_Convert.ForeColor = Color.White
        Current_Field_To_Convert.BackColor = Color.Blue

ExitHandler:
        Exit Sub

ErrorHandler:
        Resume ExitHandler

    End Sub
    ''' <summary>
    ''' Saves a match between the selected ACT field and the selected Outlook/Exchange field,
    ''' provided settings may be modified and both selections exist.
    ''' </summary>
    Private Sub AddOutlookField_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddOutlookField.Click
        If Check_If_User_Can_Modify_Settings() = False Then Exit Sub

        If Current_Field_To_Convert IsNot Nothing And Current_Outlook_Item IsNot Nothing Then
            ' Column 1 holds the field type in both lists; a type mismatch only warns, and the
            ' match is still saved.
            If Current_Field_To_Convert.SubItems(1).Text <> Current_Outlook_Item.SubItems(1).Text Then
                MsgBox("Warning. The field types are different. You may have conversion innequalities.", , "torvolio Sync")
            End If

            ' Column 2 of each ACT field row holds its mapped Outlook field name. An Outlook field
            ' already mapped to any other ACT field is refused, but re-mapping the current row is
            ' allowed because that row is skipped.
            For i = 0 To ListFieldsToConvert.Items.Count - 1
                If ListFieldsToConvert.Items.Item(i).Text <> Current_Field_To_Convert.Text Then
                    'Examine only those fields not equal to the current field to convert.
                    If ListFieldsToConvert.Items.Item(i).SubItems(2).Text = Current_Outlook_Item.SubItems(0).Text Then
                        MsgBox("This Exchange/Outlook Field has already been mapped to the Act! Field below:" & vbCrLf & "                     " & ListFieldsToConvert.Items.Item(i).Text, , "torvolio Sync")
                        Exit Sub
                    End If
                End If
            Next

            Current_Field_To_Convert.SubItems(2).Text = Current_Outlook_Item.SubItems(0).Text

            ' Persists the match using the IDs and extra values coded in the list rows' tags, read
            ' with Get_Item_From_Coded_String; the Outlook field's item 1 is converted to Integer.
            Update_ACT_Field_Map(Current_Field_To_Convert.Text, Get_Item_From_Coded_String(CStr(Current_Field_To_Convert.Tag), 1), Current_Outlook_Item.SubItems(0).Text, CInt(Get_Item_From_Coded_String(CStr(Current_Outlook_Item.Tag), 1)), Current_Field_To_Convert.SubItems(1).Text, Get_Item_From_Coded_String(CStr(Current_Field_To_Convert.Tag), 2))
        Else
            If Current_Field_To_Convert Is Nothing Then
                MsgBox("First select an Act! field to match with.", , "torvolio Sync")
            Else
                MsgBox("First select an Exchange/Outlook field to match with.", , "torvolio Sync")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Clicking empty space leaves the earlier Outlook selection in place, because the field
    ''' changes only when an item is selected.
    ''' </summary>
    Private Sub ListNewOutlookFields_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListNewOutlookFields.Click
        If ListNewOutlookFields.SelectedItems.Count > 0 Then
            Current_Outlook_Item = ListNewOutlookFields.SelectedItems(0)
        End If
    End Sub

    ''' <summary>
    ''' For every selected ACT field, clears the shown mapping and deletes its Field_Match record,
    ''' using item 1 of the row's coded tag as the key. Nothing is changed without modify
    ''' permission, and the items are processed from last to first.
    ''' </summary>
    Private Sub UnsetACTFieldMatch_Click_1(sender As Object, e As EventArgs) Handles UnsetACTFieldMatch.Click
        If Check_If_User_Can_Modify_Settings() = False Then Exit Sub

        If ListFieldsToConvert.SelectedItems.Count > 0 Then
            Dim iItem As Integer
            For iItem = ListFieldsToConvert.SelectedItems.Count - 1 To 0 Step -1
                ListFieldsToConvert.SelectedItems(iItem).SubItems(2).Text = ""
                actLOGIN.Delete_Field_Match_From_Database(Get_Item_From_Coded_String(CStr(ListFieldsToConvert.SelectedItems(iItem).Tag), 1))
            Next
        End If

    End Sub
End Class
