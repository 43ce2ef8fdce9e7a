' Reacts to edits of the sync settings on the main form, and links the default contacts, tasks and
' calendar folders of the chosen MAPI profile to the selected user. Most change handlers pass
' straight to Check_If_Database_Can_Be_Updated or Check_If_User_Can_Modify_Settings. The body-text
' options also move the intelligent update dates back to d_ACT_BeginDate. Each
' Get_Default_*_Folder routine checks the licence, the database path and the user, then opens a
' Redemption session from the profile fields and reads the default folder. It stores the folder's
' name, entry ID and store ID on the user's row in the Users table, together with an index table
' name that is either reused from a row already holding the same folder or newly created.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices
Imports System.Threading
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Redemption
Imports ACTIVELOGINLib
Imports ADODB
Imports SyncMenuHandler
Imports System.Activator
Imports Sync_Twenty_Ten.Outlook_Modules
Imports Sync_Twenty_Ten.Database_Access_Routines
Imports Sync_Twenty_Ten.GlobalVariables
Imports Sync_Twenty_Ten.SharedUtilities

Partial Class frmMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Asks Check_If_User_Can_Modify_Settings only once bolFirstTimeUp is False, and calls
    ''' Display_General_Database_Settings when the answer is False. The visibility rule below runs
    ''' in every case, start-up included.
    ''' </summary>
    Private Sub ComboCalendarActionWhenClear_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboCalendarActionWhenClear.SelectedIndexChanged

        If bolFirstTimeUp = False Then
            bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
            If bolDatabaseSettingsChanged = False Then
                Display_General_Database_Settings()
            End If
        End If

        ' Index 0 hides the cleared-tag label and text box, and any other index shows them. For
        ' example, choosing index 1 makes txtCalendarClearedTag available for a tag.
        If ComboCalendarActionWhenClear.SelectedIndex = 0 Then
            lblCalendarCleared.Visible = False
            txtCalendarClearedTag.Visible = False
        Else
            lblCalendarCleared.Visible = True
            txtCalendarClearedTag.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Each keystroke in the tag box passes through Check_If_Database_Can_Be_Updated.
    ''' </summary>
    Private Sub txtCalendarClearedTag_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCalendarClearedTag.TextChanged
        Check_If_Database_Can_Be_Updated()
    End Sub

    ''' <summary>
    ''' Unlike the calendar combo, this handler calls Check_If_Database_Can_Be_Updated without any
    ''' bolFirstTimeUp test. It then applies the same rule: index 0 hides the task cleared-tag
    ''' controls, and any other index shows them.
    ''' </summary>
    Private Sub ComboTasksTodoWhenCleared_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboTasksTodoWhenCleared.SelectedIndexChanged
        Check_If_Database_Can_Be_Updated()
        If ComboTasksTodoWhenCleared.SelectedIndex = 0 Then
            lblTaskCleared.Visible = False
            txtTasksClearedTag.Visible = False
        Else
            lblTaskCleared.Visible = True
            txtTasksClearedTag.Visible = True
        End If
    End Sub

    Private Sub txtTasksClearedTag_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTasksClearedTag.TextChanged
        Check_If_Database_Can_Be_Updated()
    End Sub

    ''' <summary>
    ''' Tests the profile named in txtOutlookProfile, with its password and an empty third argument,
    ''' through Test_Logon_Into_Outlook. It only reports the outcome; nothing is stored.
    ''' </summary>
    Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click

        If Test_Logon_Into_Outlook(txtOutlookProfile.Text, txtUserProfilePassword.Text, "") = False Then
            MsgBox("Failed to login into profile: " & txtOutlookProfile.Text & ". " & "Either login failed or profile names do not match." & vbCrLf & _
                   "In general, this is because you have Outlook open and it points to a different profile than the one you are testing." _
                & vbCrLf & "Exit Outlook and then test again.", , "torvolio Sync")
        Else
            MsgBox("Succeeded login into profile: " & txtOutlookProfile.Text & ".", , "torvolio Sync")
        End If

    End Sub

    Private Sub MenuItem85_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem85.Click

    End Sub
    Private Sub ListContactFieldsList_ItemChecked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs)
        Check_If_Database_Can_Be_Updated()
    End Sub
    Private Sub ListContactFieldsList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
    Private Sub chkActivitiesEnabledFieldListsToDetails_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' The permission answer goes into bolUserSettingsChanged only after start-up. While
        ' bolFirstTimeUp is True, the flag keeps its earlier value.
        If bolFirstTimeUp = False Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub
    Private Sub chkEnableContactFieldsList_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Check_If_Database_Can_Be_Updated()
    End Sub
    Private Sub txtContactFieldsHeader_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtContactFieldsHeader.TextChanged

        Check_If_Database_Can_Be_Updated()
    End Sub

    ''' <summary>
    ''' The history and note-entry controls only route through Check_If_Database_Can_Be_Updated;
    ''' these handlers change no local state.
    ''' </summary>
    Private Sub CheckBox6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCreateHistoryEvent.CheckedChanged
        Check_If_Database_Can_Be_Updated()

    End Sub

    Private Sub txtCreateNoteEntryKeyword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCreateNoteEntryKeyword.TextChanged
        Check_If_Database_Can_Be_Updated()

    End Sub

    Private Sub chkCreateNoteEntry_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCreateNoteEntry.CheckedChanged
        Check_If_Database_Can_Be_Updated()

    End Sub


    ''' <summary>
    ''' Each activity body-text checkbox follows one pattern: check permission after start-up, then
    ''' rewind both the contact and calendar intelligent update dates.
    ''' </summary>
    Private Sub CheckBox12_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkActivitiesBodyTextFieldsList.CheckedChanged

        ' bolUserSettingBodyTextChanged is only reassigned after start-up. During start-up, the
        ' test below sees whatever value the flag last held, so an earlier True still rewinds the
        ' dates.
        If bolFirstTimeUp = False Then bolUserSettingBodyTextChanged = Check_If_User_Can_Modify_Settings()
        ' Both date pickers are set back to d_ACT_BeginDate. The same pair of assignments repeats
        ' in the other activity body-text handlers down to chkActivitiesBodyTextNotes.
        If bolUserSettingBodyTextChanged = True Then
            d_Intelligent_Contact_Update_Date.Value = d_ACT_BeginDate
            d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
        End If

    End Sub

    Private Sub CheckBox14_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkActivitiesBodyTextHistory.CheckedChanged

        If bolFirstTimeUp = False Then bolUserSettingBodyTextChanged = Check_If_User_Can_Modify_Settings()
        If bolUserSettingBodyTextChanged = True Then
            d_Intelligent_Contact_Update_Date.Value = d_ACT_BeginDate
            d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
        End If
    End Sub

    ''' <summary>
    ''' Only the contact date is moved back here; the calendar date is left as it was.
    ''' </summary>
    Private Sub CheckBox9_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkContactBodyTextHistory.CheckedChanged

        If bolFirstTimeUp = False Then bolUserSettingBodyTextChanged = Check_If_User_Can_Modify_Settings()
        If bolUserSettingBodyTextChanged = True Then d_Intelligent_Contact_Update_Date.Value = d_ACT_BeginDate

    End Sub

    Private Sub chkActivitiesBodyTextContact_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkActivitiesBodyTextContactDetails.CheckedChanged
        If bolFirstTimeUp = False Then bolUserSettingBodyTextChanged = Check_If_User_Can_Modify_Settings()
        If bolUserSettingBodyTextChanged = True Then
            d_Intelligent_Contact_Update_Date.Value = d_ACT_BeginDate
            d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
        End If
    End Sub
    Private Sub chkActivitiesBodyTextEnable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkActivitiesBodyTextEnable.CheckedChanged

        If bolFirstTimeUp = False Then bolUserSettingBodyTextChanged = Check_If_User_Can_Modify_Settings()
        If bolUserSettingBodyTextChanged = True Then
            d_Intelligent_Contact_Update_Date.Value = d_ACT_BeginDate
            d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
        End If


    End Sub
    Private Sub chkActivitiesBodyTextSecondary_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkActivitiesBodyTextSecondary.CheckedChanged

        If bolFirstTimeUp = False Then bolUserSettingBodyTextChanged = Check_If_User_Can_Modify_Settings()
        If bolUserSettingBodyTextChanged = True Then
            d_Intelligent_Contact_Update_Date.Value = d_ACT_BeginDate
            d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
        End If

    End Sub
    Private Sub chkActivitiesBodyTextSales_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkActivitiesBodyTextSales.CheckedChanged

        If bolFirstTimeUp = False Then bolUserSettingBodyTextChanged = Check_If_User_Can_Modify_Settings()
        If bolUserSettingBodyTextChanged = True Then
            d_Intelligent_Contact_Update_Date.Value = d_ACT_BeginDate
            d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
        End If

    End Sub
    Private Sub chkActivitiesBodyTextNotes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkActivitiesBodyTextNotes.CheckedChanged

        If bolFirstTimeUp = False Then bolUserSettingBodyTextChanged = Check_If_User_Can_Modify_Settings()
        If bolUserSettingBodyTextChanged = True Then
            d_Intelligent_Contact_Update_Date.Value = d_ACT_BeginDate
            d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
        End If
    End Sub


    ''' <summary>
    ''' Binds the profile's default contacts folder to the current user. It writes the folder's
    ''' name, entry ID and store ID to that user's Users row, and picks a contacts index table,
    ''' reusing the table of any user already on the same folder.
    ''' </summary>
    Private Sub Get_Default_Contact_Folder()

        Dim strContactFolderEntryID As String
        Dim strStoreID As String
        Dim strContactsDB As String = ""
        Dim lngCount As Integer
        Dim bolCreatedContactDB As Boolean
        Dim rdo_Folder As RDOFolder
        Dim rst_Current_User_Temp As ADODB.Recordset
        Dim strExecutionCoding As String

        Dim strCurrentContactFolderName As String

        ' Any runtime error jumps to ErrorTrap. Its message includes strExecutionCoding, so the
        ' last SCNT marker reached shows which step failed.
        On Error GoTo ErrorTrap

        ' The guards run in order: licence, database file, selected user. Each one shows a message
        ' and leaves before any Outlook session or table work begins.
        If bolValidLicense = False Then
            MsgBox("License has expired. Returning to main menu...", , "torvolio Sync")
            Exit Sub
        End If

        'Make sure we have a valid Act! Database Selected
        If My.Computer.FileSystem.FileExists(txtDatabase.Text) = False Then
            MsgBox("You must first select a valid Act! Database.", MsgBoxStyle.OkOnly, "torvolio Sync")
            Exit Sub
        End If
        bolCreatedContactDB = False

        ' Without a selected user the routine stops, as the Seek below needs the user ID.
        If Len(txtCurrentUserID.Text) = 0 Then
            MsgBox("You must first select a user.", , "torvolio Sync")
            Exit Sub
        End If

        StatusBar1.Panels(0).Text = "Starting Exchange/Outlook"

        ' When Start_RDO_Session returns False, only a message is shown, and this routine leaves
        ' the stored folder settings untouched.
        If Start_RDO_Session(txtOutlookProfile.Text, txtUserProfilePassword.Text, txtExchangeMailbox.Text, txtExchangeServerName.Text, txtExchangePassword.Text, ComboOutlookOrExchange.SelectedIndex) = False Then
            MsgBox("Failed to login to Mapi Session. Error is listed in the processing log.", , "torvolio Sync")
        Else
            ' Asks the session opened just above for the profile's default contacts folder.
            rdo_Folder = RDOSession.GetDefaultFolder(rdoDefaultFolders.olFolderContacts)
            strExecutionCoding = "SCNT2 2"

            strExecutionCoding = "SCNT 1"

            ' When no default folder is returned, Reset_Folder_To_Empty_By_ID clears the stored
            ' contact folder for the user keyed by the first item of Current_User.Tag. The three
            ' contact text boxes are also emptied.
            If rdo_Folder Is Nothing Then
                MsgBox("Failed to retrieve default contact folder.", MsgBoxStyle.OkOnly, "torvolio Sync")
                strExecutionCoding = "SCNT 1-1"
                Reset_Folder_To_Empty_By_ID(Outlook_Modules.Get_Item_From_Coded_String(Current_User.Tag, 1), 2)
                strExecutionCoding = "SCNT 1-2"
                txtContactFolder.Text = ""
                txtContactsEntryID.Text = ""
                txtContactsStoreID.Text = ""
            Else
                ' The name, entry ID and store ID are captured once, so the same values go both to
                ' the Users row and to the text boxes.
                strCurrentContactFolderName = rdo_Folder.Name
                strContactFolderEntryID = rdo_Folder.EntryID
                strStoreID = rdo_Folder.StoreID
                strExecutionCoding = "SCNT 2"
                ' This routine uses a local recordset, while the tasks and calendar routines share
                ' rstDatabaseSettings.
                rst_Current_User_Temp = New ADODB.Recordset
                txtContactFolder.Text = strCurrentContactFolderName
                strExecutionCoding = "SCNT 4"
                ' A server-side cursor is requested because the ADO Index and Seek calls below
                ' need one.
                Open_Records("Users", CursorLocationEnum.adUseServer, "Select Contact Folder: 2", rst_Current_User_Temp)
                strExecutionCoding = "SCNT 5"
                With rst_Current_User_Temp
                    ' The scan starts at the first row and stops at the first user whose
                    ' Contact_Folder_EntryID equals the default folder's entry ID. Rows with a
                    ' null entry ID are passed over.
                    If .BOF = False Then .MoveFirst()
                    strExecutionCoding = "SCNT 6"
                    Do While Not .EOF
                        strExecutionCoding = "SCNT 7"
                        If IsDBNull(rst_Current_User_Temp!Contact_Folder_EntryID.Value) Then
                            strExecutionCoding = "SCNT 8"
                            .MoveNext()
                        Else
                            strExecutionCoding = "SCNT 10"
                            If !Contact_Folder_EntryID.Value <> strContactFolderEntryID And Not .EOF Then
                                strExecutionCoding = "SCNT 9"
                                .MoveNext()
                            Else
                                strExecutionCoding = "SCNT 11"
                                Exit Do
                            End If
                        End If

                    Loop
                    strExecutionCoding = "SCNT 12"
                    ' Not being at EOF means some user row already holds this folder, so its table
                    ' name is reused. For example, if another user's row has the same entry ID and
                    ' User_Contacts_Database holds SyncContacts_User3, the current user is also
                    ' pointed at SyncContacts_User3.
                    If Not .EOF Then
                        strExecutionCoding = "SCNT 13"
                        strContactsDB = Check_For_DBNull_String_With_Value(!User_Contacts_Database.Value)
                        strExecutionCoding = "SCNT 14"

                        ' Switching to the ACT_Item_ID index and seeking txtCurrentUserID moves
                        ' the cursor from the matching row to the current user's row, which is the
                        ' row that gets updated.
                        .Index = "ACT_Item_ID"
                        strExecutionCoding = "SCNT 15"
                        .Seek(txtCurrentUserID.Text)
                        strExecutionCoding = "SCNT 16"
                        ' If the user ID is not found, Seek leaves EOF set and nothing is written.
                        If Not .EOF Then
                            strExecutionCoding = "SCNT 17"
                            !Contact_Folder_Name.Value = strCurrentContactFolderName
                            !Contact_Folder_EntryID.Value = strContactFolderEntryID
                            !Contact_Folder_StoreID.Value = strStoreID
                            !User_Contacts_Database.Value = strContactsDB
                            strExecutionCoding = "SCNT 18"
                            .Update()
                            strExecutionCoding = "SCNT 19"
                            .Requery()
                            strExecutionCoding = "SCNT 20"
                        End If

                    Else
                        strExecutionCoding = "SCNT 21"
                        ' No user holds this folder yet, so n runs from 1 to 300 and the first
                        ' SyncContacts_User{n} missing from User_Contacts_Database is taken. With
                        ' tables 1 and 2 in use, n = 3 gives SyncContacts_User3. If all 300 are
                        ' taken, the loop ends with strContactsDB still empty and no table is
                        ' created.
                        For lngCount = 1 To 300
                            strExecutionCoding = "SCNT 22"
                            .Index = "User_Contacts_Database"
                            strExecutionCoding = "SCNT 23"
                            .Seek("SyncContacts_User" & lngCount)
                            strExecutionCoding = "SCNT 24"
                            If .EOF Then
                                strExecutionCoding = "SCNT 25"
                                ' The table is created with the contacts-and-companies layout
                                ' before its name is saved on the user row.
                                Create_Index_Tablename("SyncContacts_User" & lngCount, IndexTableType.iContactsAndCompanies)
                                strExecutionCoding = "SCNT 26"
                                strContactsDB = "SyncContacts_User" & lngCount
                                strExecutionCoding = "SCNT 27"
                                bolCreatedContactDB = True
                                Exit For
                            End If
                        Next
                        strExecutionCoding = "SCNT 28"
                        ' The index is switched back so that this Seek looks up the user ID rather
                        ' than a table name.
                        .Index = "ACT_Item_ID"
                        strExecutionCoding = "SCNT 29"
                        .Seek(txtCurrentUserID.Text)
                        strExecutionCoding = "SCNT 30"
                        If Not .EOF Then
                            !Contact_Folder_Name.Value = strCurrentContactFolderName
                            !Contact_Folder_EntryID.Value = strContactFolderEntryID
                            !Contact_Folder_StoreID.Value = strStoreID
                            !User_Contacts_Database.Value = strContactsDB
                            strExecutionCoding = "SCNT 31"
                            .Update()
                            .Requery()
                        End If
                    End If
                    strExecutionCoding = "SCNT 32"
                    .Close()
                    strExecutionCoding = "SCNT 33"
                End With

                ' The text boxes are filled only after the database work completes. An error
                ' earlier skips these lines, so only txtContactFolder, set before the table work,
                ' shows the new folder.
                txtContactFolder.Text = strCurrentContactFolderName
                txtContactsEntryID.Text = strContactFolderEntryID
                txtContactsStoreID.Text = strStoreID
                ' The chosen table name, reused or new, is passed to
                ' actLOGIN.Delete_All_Records_In_Recordset after each successful selection.
                actLOGIN.Delete_All_Records_In_Recordset(strContactsDB)
                rst_Current_User_Temp = Nothing

                strExecutionCoding = "SCNT 34"
            End If
        End If
' Cleanup runs on both the normal and error paths. On Error Resume Next lets it finish even if
' closing the recordset fails, and the contact folder label's back colour is reset to Color.Empty.
ExitHere:
        On Error Resume Next
        Close_Records(rst_Current_User_Temp)
        lblContactFolder.BackColor = Color.Empty
        Exit Sub

ErrorTrap:
        MsgBox("Error on Selecting Contact Folder at " & strExecutionCoding & "Failed retrieving contact folder. Error: " & Err.Description, MsgBoxStyle.OkOnly, "torvolio Sync")
        Resume ExitHere

    End Sub

    Private Sub Get_Default_Tasks_Folder()

        Dim rdo_Folder As RDOFolder
        Dim strToDoDB As String = ""
        Dim strToDoFolderName As String
        Dim lngCount As Integer
        Dim bolCreatedToDoDB As Boolean
        Dim strToDoFolderEntryID As String
        Dim strStoreID As String

        On Error GoTo ErrorTrap
        If bolValidLicense = False Then
            MsgBox("License has expired. Returning to main menu...", , "torvolio Sync")
            Exit Sub
        End If

        If My.Computer.FileSystem.FileExists(txtDatabase.Text) = False Then
            MsgBox("You must first select a valid Act! Database.", MsgBoxStyle.OkOnly, "torvolio Sync")
            Exit Sub
        End If


        ' Without a selected user the routine stops, as the Seek below needs the user ID.
        If Len(txtCurrentUserID.Text) = 0 Then
            MsgBox("You must first select a user.", , "torvolio Sync")
            Exit Sub
        End If

        StatusBar1.Panels(0).Text = "Starting Exchange/Outlook"

        If Start_RDO_Session(txtOutlookProfile.Text, txtUserProfilePassword.Text, txtExchangeMailbox.Text, txtExchangeServerName.Text, txtExchangePassword.Text, ComboOutlookOrExchange.SelectedIndex) = False Then
            MsgBox("Failed to login to Mapi Session. Error is listed in the processing log.", , "torvolio Sync")
        Else
            ' The default tasks folder comes from the session opened just above.
            rdo_Folder = RDOSession.GetDefaultFolder(rdoDefaultFolders.olFolderTasks)
            If rdo_Folder Is Nothing Then
                MsgBox("Failed to retrieve default Tasks folder", MsgBoxStyle.OkOnly, "torvolio Sync")
                ' On failure, the stored task folder for the user keyed by the first item of
                ' Current_User.Tag is reset, and the task text boxes are cleared.
                Reset_Folder_To_Empty_By_ID(Outlook_Modules.Get_Item_From_Coded_String(Current_User.Tag, 1), 1)
                txtTask_Folder.Text = ""
                txtTask_Folder_EntryID.Text = ""
                txtTask_Folder_StoreID.Text = ""
            Else
                'Now handle the tasks folder.
                strToDoFolderName = rdo_Folder.Name
                strToDoFolderEntryID = rdo_Folder.EntryID
                strStoreID = rdo_Folder.StoreID

                ' Only folders whose DefaultMessageClass starts with IPM.TASK, in any letter case,
                ' are accepted. IPM.Task uppercases to IPM.TASK and passes, while IPM.Contact is
                ' refused with a message and nothing is stored.
                If UCase(Strings.Left(rdo_Folder.DefaultMessageClass, 8)) <> "IPM.TASK" Then
                    MsgBox("Choose a Tasks Folder Only", MsgBoxStyle.OkOnly, "torvolio Sync")
                Else


                    ' rstDatabaseSettings is a field shared with other routines, so this replaces
                    ' whatever recordset it held.
                    rstDatabaseSettings = New ADODB.Recordset
                    txtTask_Folder.Text = rdo_Folder.Name
                    Open_Records("Users", CursorLocationEnum.adUseServer, "Opening Task Database: 2234", rstDatabaseSettings)


                    With rstDatabaseSettings
                        If .BOF = False Then .MoveFirst()

                        Do While Not .EOF
                            If IsDBNull(!Todo_Folder_EntryID.Value) Then
                                .MoveNext()
                            Else
                                If !Todo_Folder_EntryID.Value <> rdo_Folder.EntryID And Not .EOF Then
                                    .MoveNext()
                                Else
                                    Exit Do
                                End If
                            End If

                        Loop

                        ' A match reuses that row's User_Tasks_Database. The value is then written
                        ' to the current user's row, found by seeking its ACT_Item_ID.
                        If Not .EOF Then
                            strToDoDB = Check_For_DBNull_String_With_Value(!User_Tasks_Database.Value)
                            .Index = "ACT_Item_ID"
                            .Seek(txtCurrentUserID.Text)
                            If Not .EOF Then
                                !Todo_Folder_Name.Value = strToDoFolderName
                                !Todo_Folder_EntryID.Value = strToDoFolderEntryID
                                !Todo_Folder_StoreID.Value = strStoreID
                                !User_Tasks_Database.Value = strToDoDB
                                .Update()
                                .Requery()
                            End If

                        Else
                            ' Task tables are named User{n}_Tasks, for example User4_Tasks when
                            ' User1_Tasks to User3_Tasks already exist. The 300-name limit applies
                            ' here too, and the table uses the tasks layout.
                            For lngCount = 1 To 300
                                .Index = "User_Tasks_Database"
                                .Seek("User" & lngCount & "_Tasks")
                                If .EOF Then
                                    strToDoDB = "User" & lngCount & "_Tasks"
                                    Create_Index_Tablename(strToDoDB, IndexTableType.iTasks)
                                    bolCreatedToDoDB = True
                                    Exit For
                                End If
                            Next
                            .Index = "ACT_Item_ID"
                            .Seek(txtCurrentUserID.Text)
                            If Not .EOF Then
                                !Todo_Folder_Name.Value = strToDoFolderName
                                !Todo_Folder_EntryID.Value = strToDoFolderEntryID
                                !Todo_Folder_StoreID.Value = strStoreID
                                !User_Tasks_Database.Value = strToDoDB
                                .Update()
                                .Requery()
                            End If
                        End If

                        .Close()
                    End With

                    txtTask_Folder.Text = strToDoFolderName
                    txtTask_Folder_EntryID.Text = strToDoFolderEntryID
                    txtTask_Folder_StoreID.Text = strStoreID

                    ' The selected task table name is passed to
                    ' actLOGIN.Delete_All_Records_In_Recordset once the folder is saved.
                    actLOGIN.Delete_All_Records_In_Recordset(strToDoDB)

                    rstDatabaseSettings = Nothing
                End If
            End If
        End If
' Runs on every exit, including after an error. It closes the shared recordset with errors
' suppressed and resets the tasks folder label's back colour.
ExitHere:
        On Error Resume Next
        Close_Records(rstDatabaseSettings)
        lblTodosFolder.BackColor = Color.Empty
        Exit Sub
ErrorTrap:
        MsgBox("Failed retrieving Tasks folder. Error: " & Err.Description, MsgBoxStyle.OkOnly, "torvolio Sync")
        Resume ExitHere

    End Sub
    ''' <summary>
    ''' Follows the same flow as the contacts routine for the default calendar folder. It uses the
    ''' Calendar_* columns and User_Activities_Database, and names new tables User{n}_Activities.
    ''' </summary>
    Private Sub Get_Default_Calendar_Folder()
        Dim rdo_Folder As RDOFolder
        Dim strAppointmentsDB As String = ""
        Dim strDefaultCalendarName As String
        Dim lngCount As Integer
        Dim bolCreatedAppointmentDB As Boolean
        Dim strCalendarEntryID As String
        Dim strCalendar_Store_ID As String

        On Error GoTo ErrorTrap
        If bolValidLicense = False Then
            MsgBox("License has expired. Returning to main menu...", , "torvolio Sync")
            Exit Sub
        End If
        'Make sure we have a valid Act! Database Selected
        If My.Computer.FileSystem.FileExists(txtDatabase.Text) = False Then
            MsgBox("You must first select a valid Act! Database.", MsgBoxStyle.OkOnly, "torvolio Sync")
            Exit Sub
        End If


        ' Without a selected user the routine stops, as the Seek below needs the user ID.
        If Len(txtCurrentUserID.Text) = 0 Then
            MsgBox("You must first select a user.", , "torvolio Sync")
            Exit Sub
        End If

        StatusBar1.Panels(0).Text = "Starting Exchange/Outlook"

        If Start_RDO_Session(txtOutlookProfile.Text, txtUserProfilePassword.Text, txtExchangeMailbox.Text, txtExchangeServerName.Text, txtExchangePassword.Text, ComboOutlookOrExchange.SelectedIndex) = False Then
            MsgBox("Failed to login to Mapi Session. Error is listed in the processing log.", , "torvolio Sync")
        Else

            rdo_Folder = RDOSession.GetDefaultFolder(rdoDefaultFolders.olFolderCalendar)

            ' The status text is cleared once the folder lookup returns, whereas the contact and
            ' task routines leave "Starting Exchange/Outlook" showing.
            StatusBar1.Panels(0).Text = ""
            bolCreatedAppointmentDB = False

            ' On failure, the calendar settings for the user keyed by the first item of
            ' Current_User.Tag are reset.
            If rdo_Folder Is Nothing Then
                MsgBox("Failed retrieving Default Calendar folder", MsgBoxStyle.OkOnly, "torvolio Sync")
                Reset_Folder_To_Empty_By_ID(Outlook_Modules.Get_Item_From_Coded_String(Current_User.Tag, 1), 0)
                ' Reset the records to have no values on calendar options.
                txtAppointments_Folder.Text = ""
                txtAppointment_EntryID.Text = ""
                txtAppointment_StoreID.Text = ""
            Else
                strDefaultCalendarName = rdo_Folder.Name
                strCalendarEntryID = rdo_Folder.EntryID
                strCalendar_Store_ID = rdo_Folder.StoreID
                rstDatabaseSettings = New ADODB.Recordset
                txtAppointments_Folder.Text = rdo_Folder.Name
                Open_Records("Users", CursorLocationEnum.adUseServer, "Selecting Calendar 2", rstDatabaseSettings)
                With rstDatabaseSettings
                    If .BOF = False Then .MoveFirst()
                    'Search for the entryid that's already filled in for the first field.

                    Do While Not .EOF
                        If IsDBNull(!Calendar_Folder_EntryID.Value) Then
                            .MoveNext()
                        Else
                            If !Calendar_Folder_EntryID.Value <> rdo_Folder.EntryID And Not .EOF Then
                                .MoveNext()
                            Else
                                Exit Do
                            End If
                        End If

                    Loop

                    ' Was there an entryID found?
                    If Not .EOF Then
                        ' The table name comes from the matching user's User_Activities_Database
                        ' and is then copied to the current user's row.
                        strAppointmentsDB = Check_For_DBNull_String_With_Value(!User_Activities_Database.Value)
                        .Index = "ACT_Item_ID"

                        .Seek(txtCurrentUserID.Text)
                        If Not .EOF Then
                            !Calendar_Folder_Name.Value = strDefaultCalendarName
                            !Calendar_Folder_EntryID.Value = strCalendarEntryID
                            !Calendar_Folder_StoreID.Value = strCalendar_Store_ID
                            !User_Activities_Database.Value = strAppointmentsDB
                            .Update()
                            .Requery()
                        End If

                    Else
                        ' No entryID was found. Add a single entry records
                        For lngCount = 1 To 300
                            .Index = "User_Activities_Database"
                            .Seek("User" & lngCount & "_Activities")
                            If .EOF Then
                                Create_Index_Tablename("User" & lngCount & "_Activities", IndexTableType.iCalendar)
                                strAppointmentsDB = "User" & lngCount & "_Activities"
                                bolCreatedAppointmentDB = True
                                Exit For
                            End If
                        Next
                        .Index = "ACT_Item_ID"
                        .Seek(txtCurrentUserID.Text)
                        If Not .EOF Then
                            !Calendar_Folder_Name.Value = strDefaultCalendarName
                            !Calendar_Folder_EntryID.Value = strCalendarEntryID
                            !Calendar_Folder_StoreID.Value = strCalendar_Store_ID
                            !User_Activities_Database.Value = strAppointmentsDB
                            .Update()
                            .Requery()
                        End If
                    End If

                    .Close()
                End With

                txtAppointments_Folder.Text = strDefaultCalendarName
                txtAppointment_EntryID.Text = strCalendarEntryID
                txtAppointment_StoreID.Text = strCalendar_Store_ID
                ' The chosen calendar table name goes to actLOGIN.Delete_All_Records_In_Recordset
                ' after the Users row has been written.
                actLOGIN.Delete_All_Records_In_Recordset(strAppointmentsDB)
            End If
        End If
' Cleanup runs on both paths. It closes rstDatabaseSettings with errors suppressed and resets the
' appointment folder label's back colour.
ExitHere:
        On Error Resume Next
        Close_Records(rstDatabaseSettings)
        lblAppointmentFolder.BackColor = Color.Empty
        Exit Sub
ErrorTrap:
        MsgBox("Failed retrieving Default Calendar folder. Error: " & Err.Description, MsgBoxStyle.OkOnly, "torvolio Sync")
        Resume ExitHere

    End Sub

    ''' <summary>
    ''' One Handles clause routes five contact-list checkboxes here, so adding another contact body
    ''' option only needs its CheckedChanged event appended to that clause.
    ''' </summary>
    Private Sub chkDisableContactBodyText_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDisableContactDetails.CheckedChanged, chkDisableCustomFieldsList.CheckedChanged, chkDisableNotesHistoryList.CheckedChanged, chkDisableSalesOppList.CheckedChanged, chkDisableSecondaryContactsList.CheckedChanged
        ' Contact body text only, so only the contact update date is reset.
        If bolFirstTimeUp = False Then bolUserSettingBodyTextChanged = Check_If_User_Can_Modify_Settings()
        If bolUserSettingBodyTextChanged = True Then d_Intelligent_Contact_Update_Date.Value = d_ACT_BeginDate
    End Sub
End Class
