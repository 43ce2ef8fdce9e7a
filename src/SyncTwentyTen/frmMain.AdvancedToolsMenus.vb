' Menu and control handlers on the main form for advanced tools: registry-backed counters and
' toggles, bulk edits to the Users table, copying user rows from another database file, deleting a
' user, and opening helper forms behind license checks. Settings controls share one pattern: when
' GlobalVariables.bolFirstTimeUp is false, a change asks Check_If_User_Can_Modify_Settings and
' stores the answer in a changed flag. Several handlers then reset the intelligent update date
' pickers to GlobalVariables.d_ACT_BeginDate. Handlers that rewrite the database path or user rows
' finish with End, so the application must be restarted before the new data is used.
Imports System.IO

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub MenuItem150_Click(sender As Object, e As EventArgs) Handles MenuItem150.Click
        ' IsNumeric accepts decimal text, so an entry such as "2.5" passes and is stored as typed.
        ' Anything else, including a cancelled prompt (empty string), only shows the warning.
        Dim strValue As String = InputBox("Enter the sync timing value: ")
        If IsNumeric(strValue) Then
            ' Setting the counter writes the same value to slot 56 as well, so the remaining count
            ' restarts at the new value. For example, entering 10 stores 10 in both slots and both
            ' menu captions show 10.
            Registry_Routines.Set_Registry_Data(55, strValue)
            Registry_Routines.Set_Registry_Data(56, strValue)
            MenuItem150.Text = "Force Overwrite Counter: " & strValue
            MenuItem74.Text = "Sync Times Left for Next Force Overwrite: " & strValue
        Else
            MsgBox("You must enter a numeric value.")
        End If
    End Sub

    Private Sub MenuItem74_Click(sender As Object, e As EventArgs) Handles MenuItem74.Click
        Dim strValue As String = InputBox("Enter the Time Left for Next Check: ")
        If IsNumeric(strValue) Then
            ' Only slot 56 changes here, so the remaining count can be set apart from the counter
            ' in slot 55.
            Registry_Routines.Set_Registry_Data(56, strValue)
            MenuItem74.Text = "Sync Times Left for Next Force Overwrite: " & strValue
        Else
            MsgBox("You must enter a numeric value.")
        End If
    End Sub

    Private Sub MenuItem127_Click(sender As Object, e As EventArgs) Handles MenuItem127.Click
    End Sub

    Private Sub MenuItem127_Select(sender As Object, e As EventArgs) Handles MenuItem127.Select
        ' Reads slot 56 each time MenuItem127 is selected, so the caption shows the stored count
        ' even after it has changed since the last edit.
        MenuItem74.Text = "Sync Times Left for Next Force Overwrite: " & Registry_Routines.Get_Application_Registry_Data(56)
    End Sub

    Private Sub txtDatabase_TextChanged(sender As Object, e As EventArgs) Handles txtDatabase.TextChanged
    End Sub

    Private Sub chkCreateNewContactIfTaskUnmatched_CheckedChanged(sender As Object, e As EventArgs) Handles chkTasksCreateNewContactIfUnmatched.CheckedChanged
        ' The bolFirstTimeUp guard keeps changes made while the form loads its saved settings from
        ' being treated as user edits.
        If Not GlobalVariables.bolFirstTimeUp Then bolUserSettingSyncChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub MenuItem69_Click(sender As Object, e As EventArgs) Handles MenuItem69.Click
        Dim rsUsers As New ADODB.Recordset
        ' The client-side cursor loads every Users row. The loop then sets Enabled on each row and
        ' saves it with its own Update call.
        Database_Access_Routines.Open_Records("Users", ADODB.CursorLocationEnum.adUseClient, "Enable ALl Users", rsUsers)
        ' MoveFirst is skipped on an empty table, where the recordset is already at EOF.
        If Not rsUsers.EOF Then rsUsers.MoveFirst()
        Do While Not rsUsers.EOF
            rsUsers.Fields("Enabled").Value = True
            rsUsers.Update()
            rsUsers.MoveNext()
        Loop
        rsUsers.Close()
        ' End stops the application at once, so the form's normal closing code does not run after
        ' the users are enabled.
        MsgBox("Users ALL enabled. torvolio Sync will exit.")
        End
    End Sub

    Private Sub MenuItem75_Click(sender As Object, e As EventArgs) Handles MenuItem75.Click
        ' The admin credentials and database path come from the form's text boxes. A failed login
        ' leaves the Users table untouched.
        If Not actLOGIN.ACT_Login_With_Username_And_Password(txtAdminUsername.Text, txtAdminUsername.Text, txtAdminPassword.Text, txtDatabase.Text, False).bolLoginSuccess Then
            MsgBox("Failed to login to Act! Database using Admin: " & txtAdminUsername.Text & ". User login names not set.")
        Else
            Dim iUserCount, iUser As Integer
            Dim strUserID, strFind As String
            Dim rsUsers As New ADODB.Recordset
            ' From here any error jumps to L1. It shows the error, closes the recordset and
            ' resumes at L0, so the "done" message appears after an error too.
            On Error GoTo L1
            If Not GlobalVariables.ACTFM.IsLoggedOn Then
                MsgBox("Admin is not logged in to Act!. Exiting.")
                Exit Sub
            End If
            iUserCount = GlobalVariables.ACTFM.Users.Users.Count()
            If iUserCount = 0 Then
                Exit Sub
            End If
            Database_Access_Routines.Open_Records("Users", ADODB.CursorLocationEnum.adUseServer, "Set users to Act! Login", rsUsers)
            ' Users is indexed from 0 to Count - 1. The admin's own login is skipped, so only
            ' other users' UsernameLogin values are written.
            For iUser = 0 To iUserCount - 1
                strUserID = GlobalVariables.ACTFM.Users.Users(iUser).ID.ToString()
                If GlobalVariables.ACTFM.Users.Users(iUser).UserLogOn <> txtAdminUsername.Text Then
                    strFind = "[ACT_Item_ID] = '" & strUserID & "'"
                    ' Find searches forward from the current row, so each search starts again from
                    ' the first row. After a failed search the cursor sits at EOF, and rows before
                    ' it would never be found. The BOF check avoids MoveFirst on an empty
                    ' recordset.
                    If Not rsUsers.BOF Then
                        rsUsers.MoveFirst()
                    End If
                    rsUsers.Find(strFind, 0, ADODB.SearchDirectionEnum.adSearchForward)
                    ' When no row has a matching ACT_Item_ID, Find leaves the cursor at EOF and
                    ' that user is skipped.
                    If Not rsUsers.EOF Then
                        rsUsers.Fields("UsernameLogin").Value = GlobalVariables.ACTFM.Users.Users(iUser).UserLogOn
                        rsUsers.Update()
                    End If
                End If
            Next
            Database_Access_Routines.Close_Records(rsUsers)
L0:
            MsgBox("User Login Retrieval done.")
            Exit Sub
L1:
            MsgBox("Set Users Act! Login. Error: " & Err.Description)
            Database_Access_Routines.Close_Records(rsUsers)
            Resume L0
        End If
    End Sub

    Private Sub MenuItem89_Click(sender As Object, e As EventArgs) Handles MenuItem89.Click
        Dim procList() As Process = Process.GetProcessesByName("torvolio-Sync-2014.vshost")
        If Not UBound(procList, 1) < 0 Then
        End If
    End Sub

    Private Sub chkContactBodyTextIncludePrivateHistories_CheckedChanged(sender As Object, e As EventArgs) Handles chkContactBodyTextIncludePrivateHistories.CheckedChanged
        If Not GlobalVariables.bolFirstTimeUp Then bolUserSettingBodyTextChanged = Check_If_User_Can_Modify_Settings()
        If bolUserSettingBodyTextChanged Then d_Intelligent_Contact_Update_Date.Value = GlobalVariables.d_ACT_BeginDate
    End Sub

    Private Sub chkActivitiesBodyTextIncludePrivateHistories_CheckedChanged(sender As Object, e As EventArgs) Handles chkActivitiesBodyTextIncludePrivateHistories.CheckedChanged
        If Not GlobalVariables.bolFirstTimeUp Then bolUserSettingBodyTextChanged = Check_If_User_Can_Modify_Settings()
        If bolUserSettingBodyTextChanged Then
            d_Intelligent_Contact_Update_Date.Value = GlobalVariables.d_ACT_BeginDate
            d_Intelligent_Calendar_Update_Date.Value = GlobalVariables.d_ACT_BeginDate
        End If
    End Sub

    Private Sub MenuItem151_Click(sender As Object, e As EventArgs) Handles MenuItem151.Click
        ' sender is used late-bound, so this relies on it being the clicked menu item. The check
        ' state is flipped and the new Boolean is written to registry slot 92.
        If sender.Checked = True Then
            sender.Checked = False
        Else
            sender.Checked = True
        End If
        Registry_Routines.Set_Registry_Data(92, sender.checked)
    End Sub

    Private Sub MenuItem152_Click(sender As Object, e As EventArgs) Handles MenuItem152.Click
        ' MenuItem152 and MenuItem153 use the same toggle-then-store pattern, writing to slots 361
        ' and 362.
        If MenuItem152.Checked Then
            MenuItem152.Checked = False
        Else
            MenuItem152.Checked = True
        End If
        Registry_Routines.Set_Registry_Data(361, MenuItem152.Checked)
    End Sub

    Private Sub chkAddFullStopBetweenUsernameLetters_CheckedChanged(sender As Object, e As EventArgs) Handles chkAddFullStopBetweenUsernameLetters.CheckedChanged
        ' No bolFirstTimeUp guard here, so the check also runs when the box is set during loading.
        Check_If_Database_Can_Be_Updated()
    End Sub

    Private Sub MenuItem153_Click(sender As Object, e As EventArgs) Handles MenuItem153.Click
        If MenuItem153.Checked Then
            MenuItem153.Checked = False
        Else
            MenuItem153.Checked = True
        End If
        Registry_Routines.Set_Registry_Data(362, MenuItem153.Checked)
    End Sub

    Private Sub lblACTUsername_Click(sender As Object, e As EventArgs) Handles lblACTUsername.Click
    End Sub

    Private Sub MenuItem31_Click_2(sender As Object, e As EventArgs)
    End Sub

    Private Sub MenuItem154_Click(sender As Object, e As EventArgs) Handles MenuItem154.Click
        Dim dlgOpen As New OpenFileDialog
        dlgOpen.DefaultExt = ".txt"
        ' The dialog starts in the folder of the current log file, with .txt as the default
        ' extension.
        dlgOpen.InitialDirectory = Path.GetDirectoryName(GlobalVariables.Log_Filename)
        dlgOpen.AutoUpgradeEnabled = True
        dlgOpen.ShowDialog()
        ' FileName stays empty when the dialog is cancelled. The file must also still exist before
        ' it is opened.
        If dlgOpen.FileName <> "" Then
            If File.Exists(dlgOpen.FileName) Then Outlook_Modules.Open_File_For_Execution(dlgOpen.FileName, "")
        End If
    End Sub

    Private Sub MenuItem31_Click_3(sender As Object, e As EventArgs) Handles MenuEmailStatusNotifier.Click
        ' Home_Directory is joined by plain concatenation, so it must already end with a path
        ' separator for the executable to be found.
        If File.Exists(GlobalVariables.Home_Directory & "Email_Status_Notifier.exe") Then
            Outlook_Modules.Display_HTML_Page(GlobalVariables.Home_Directory & "Email_Status_Notifier.exe", True)
        Else
            MsgBox("Email Status Notifier does not reside on the installation folder. Contact torvolio Sync Support.")
        End If
    End Sub

    Private Sub txtOutlookProfile_TextChanged(sender As Object, e As EventArgs) Handles txtOutlookProfile.TextChanged
        If Not GlobalVariables.bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub ListActivitiesToSync_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles ListActivitiesToSync.ItemChecked
        If Not GlobalVariables.bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolUserSettingsChanged Then
            d_Intelligent_Calendar_Update_Date.Value = GlobalVariables.d_ACT_BeginDate
            d_Intelligent_Contact_Update_Date.Value = GlobalVariables.d_ACT_BeginDate
            Try
                ' SubItems(1) throws when the item has only its main text. The Catch then adds the
                ' missing column. For example, a checked item with SubItems.Count 1 ends with
                ' Count 2 and "Calendar" in column 1.
                Dim strSyncTo As String = e.Item.SubItems(1).Text
                If e.Item.Checked Then
                    ' An existing non-empty target such as "Tasks" is kept. Only a blank target
                    ' gets the "Calendar" default.
                    If Len(strSyncTo) = 0 Then e.Item.SubItems(1).Text = "Calendar"
                End If
            Catch ex As Exception
                ' Err.Clear resets the VB Err object, which Catch also fills, so later Err checks
                ' do not see this expected error.
                Err.Clear()
                If e.Item.Checked Then
                    e.Item.SubItems.Add("Calendar")
                    bolUserSettingsChanged = True
                End If
            End Try
        End If
    End Sub

    Private Sub MenuItem157_Click(sender As Object, e As EventArgs) Handles MenuItem157.Click
        ' An expired license blocks the copy tool. Otherwise a new non-modal copy form opens for
        ' each click.
        If Not GlobalVariables.bolValidLicense Then
            MsgBox("License has expired. Returning to main menu...")
        Else
            Dim frmCopy As New frmCopyExchangeData
            frmCopy.Show()
        End If
    End Sub

    Private Sub MenuItem161_Click(sender As Object, e As EventArgs) Handles MenuItem161.Click
        Dim dlgOpen As New OpenFileDialog
        dlgOpen.Title = "Select the Database to copy User Information From."
        dlgOpen.AutoUpgradeEnabled = True
        dlgOpen.ShowDialog()
        ' An empty FileName means the dialog was cancelled, so nothing is opened.
        If dlgOpen.FileName.Length = 0 Then
            Exit Sub
        End If
        On Error GoTo L1
        Dim iAttempt As Short = 1
        Dim strConnection As String
        ' strLocation is updated before each step so the error report at L1 names the last step
        ' reached.
        Dim strLocation As String = "Copy_User_Records1000"
        ' The connection uses the same provider as the main database
        ' (GlobalVariables.MainDataProvider) with the picked file as data source.
        strConnection = "Provider=" & GlobalVariables.MainDataProvider & ";Data Source=" & dlgOpen.FileName & ";Persist Security Info=False;Jet OLEDB:Database Password=DATABASE_PASSWORD_PLACEHOLDER"
        Dim rsOldUsers As New ADODB.Recordset
        Dim rsUsers As ADODB.Recordset
        With rsOldUsers
            If .State = 1 Then
                If Not .EOF Then
                    .CancelUpdate()
                End If
                .Close()
            End If
            strLocation = "Copy_User_Records1002"
            .ActiveConnection = strConnection
            strLocation = "Copy_User_Records1003"
            .CursorLocation = ADODB.CursorLocationEnum.adUseClient
            strLocation = "Copy_User_Records1004"
            .CursorType = ADODB.CursorTypeEnum.adOpenKeyset
            strLocation = "Copy_User_Records1005"
            .LockType = ADODB.LockTypeEnum.adLockOptimistic
            strLocation = "Copy_User_Records1006"
            ' The client-side keyset cursor with optimistic locking opens the whole old Users
            ' table by name, so Find can search it in memory.
            .Open("Users", , , , ADODB.CommandTypeEnum.adCmdTableDirect)
        End With
        rsUsers = New ADODB.Recordset
        ' The current database's Users table is walked row by row. Each row is matched to the old
        ' table by ACT_Item_ID.
        Database_Access_Routines.Open_Records("Users", ADODB.CursorLocationEnum.adUseServer, "Copy Legacy User Settings.", rsUsers)
        Do While Not rsUsers.EOF
            If Not rsOldUsers.BOF Then
                rsOldUsers.MoveFirst()
            End If
            ' The ID is quoted as text in the Find criterion. Resetting to the first row first
            ' lets Find see rows before the last match.
            rsOldUsers.Find("[ACT_Item_ID] = '" & rsUsers.Fields("ACT_Item_ID").Value & "'", 0, ADODB.SearchDirectionEnum.adSearchForward)
            If Not rsOldUsers.EOF Then
                Dim iFieldCount As Integer = rsOldUsers.Fields.Count
                Dim iField As Integer
                Dim strFieldName As String
                For iField = 0 To iFieldCount - 1
                    strFieldName = rsOldUsers.Fields(iField).Name
                    ' These fields are not copied: ID keeps the new table's own key, UserName
                    ' stays as it is, and the folder name and ID fields are set separately below.
                    If strFieldName = "ID" Or strFieldName = "UserName" Or strFieldName = "Contact_Folder_Name" Or strFieldName = "Contact_Folder_EntryID" Or strFieldName = "Contact_Folder_StoreID" Or strFieldName = "Calendar_Folder_Name" Or strFieldName = "Calendar_Folder_EntryID" Or strFieldName = "Calendar_Folder_StoreID" Or strFieldName = "Todo_Folder_Name" Or strFieldName = "Todo_Folder_EntryID" Or strFieldName = "Todo_Folder_StoreID" Then
                    Else
                        ' Errors resume next for this one copy, so a column missing from the new
                        ' Users table is skipped. Later failures still jump to L1.
                        On Error Resume Next
                        rsUsers.Fields(strFieldName).Value = rsOldUsers.Fields(strFieldName).Value
                        If Err.Number <> 0 Then
                            Err.Clear()
                        End If
                        On Error GoTo L1
                    End If
                    ' The folder fields and the per-user database fields are set to empty or False
                    ' on the new row rather than taken from the old one.
                    rsUsers.Fields("Contact_Folder_Name").Value = ""
                    rsUsers.Fields("Contact_Folder_EntryID").Value = ""
                    rsUsers.Fields("Contact_Folder_StoreID").Value = ""
                    rsUsers.Fields("Calendar_Folder_Name").Value = ""
                    rsUsers.Fields("Calendar_Folder_EntryID").Value = ""
                    rsUsers.Fields("Calendar_Folder_StoreID").Value = ""
                    rsUsers.Fields("Todo_Folder_Name").Value = ""
                    rsUsers.Fields("Todo_Folder_EntryID").Value = ""
                    rsUsers.Fields("Todo_Folder_StoreID").Value = ""
                    rsUsers.Fields("User_Contacts_Database").Value = ""
                    rsUsers.Fields("User_Contacts_Database_Shared").Value = False
                    rsUsers.Fields("User_Activities_Database").Value = ""
                    rsUsers.Fields("User_Tasks_Database").Value = ""
                Next
                If Not rsUsers.EOF Then
                    rsUsers.Move(0)
                End If
                ' Update saves the copied values to the current row before MoveNext goes on to the
                ' next user.
                rsUsers.Update()
            End If
            rsUsers.MoveNext()
        Loop
        Database_Access_Routines.Close_Records(rsOldUsers)
        Database_Access_Routines.Close_Records(rsUsers)
        MsgBox("All Data Copied.")
' L0 is reached both by falling through after success and by Resume from L1, so both recordsets
' are closed on either path.
L0:
        Database_Access_Routines.Close_Records(rsOldUsers)
        Database_Access_Routines.Close_Records(rsUsers)
        Exit Sub
L1:
        MsgBox("Copy Legacy User Settings. Error: " & Err.Description)
        ' The status log entry combines the last strLocation step with the error number and
        ' description.
        Database_Access_Routines.PCRM_Status_Handling_Module("Error at " & strLocation & " Err Number: " & Err.Number & ", " & Err.Description & "Called From Module:  Copy User Database to New Index.", True, 0)
        Resume L0
    End Sub

    Private Sub ListActivitiesToSync_Resize(sender As Object, e As EventArgs) Handles ListActivitiesToSync.Resize
    End Sub

    Private Sub ListActivitiesToSync_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListActivitiesToSync.SelectedIndexChanged
    End Sub

    Private Sub CalendarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CalendarToolStripMenuItem.Click
        Dim lvItem As ListViewItem
        If ListActivitiesToSync.SelectedItems.Count > 0 Then
            For Each lvItem In ListActivitiesToSync.SelectedItems
                Try
                    ' Selected items without a second column throw here, and the Catch adds the
                    ' column with the same text.
                    lvItem.SubItems(1).Text = "Calendar"
                Catch ex As Exception
                    lvItem.SubItems.Add("Calendar")
                End Try
            Next
            ' The changed flag is set directly here, without Check_If_User_Can_Modify_Settings.
            bolUserSettingsChanged = True
        End If
    End Sub

    Private Sub TasksToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TasksToolStripMenuItem.Click
        Dim lvItem As ListViewItem
        If ListActivitiesToSync.SelectedItems.Count > 0 Then
            For Each lvItem In ListActivitiesToSync.SelectedItems
                Try
                    lvItem.SubItems(1).Text = "Tasks"
                Catch ex As Exception
                    lvItem.SubItems.Add("Tasks")
                End Try
            Next
            bolUserSettingsChanged = True
        End If
    End Sub

    Private Sub MenuItem163_Click(sender As Object, e As EventArgs) Handles MenuItem163.Click
        Dim frmCopy As New frmCopyFromToExchange
        ' My.Forms shows the form's default instance, so repeated clicks reuse one form while it
        ' stays open.
        My.Forms.frmCopyFromToExchange.Show()
    End Sub

    Private Sub MenuItem164_Click(sender As Object, e As EventArgs) Handles MenuChangeDatabasePath.Click
        Dim dlgOpen As New OpenFileDialog
        ' With an expired license the path cannot be changed.
        If Not GlobalVariables.bolValidLicense Then
            MsgBox("License has expired. Returning to main menu...")
        Else
            dlgOpen.AutoUpgradeEnabled = True
            dlgOpen.ShowDialog()
            If dlgOpen.FileName <> "" Then
                If File.Exists(dlgOpen.FileName) Then
                    txtDatabase.Text = dlgOpen.FileName
                    ' The picked path is saved through Update_Database_Settings and shown in
                    ' txtDatabase. End then closes the application so the next start opens the new
                    ' database.
                    Update_Database_Settings("Database", dlgOpen.FileName, False, 0)
                    MsgBox("Restart torvolio Sync to have the new settings.")
                    End
                End If
            End If
        End If
    End Sub

    Private Sub MenuItem165_Click(sender As Object, e As EventArgs) Handles MenuRemoveDuplicateUser.Click
        Dim dlgResult As MsgBoxResult
        Dim strUserName As String = Current_User.Text
        dlgResult = MsgBox("This option will remove the current selected user: " & strUserName & ". Do you want to continue?", MsgBoxStyle.YesNoCancel)
        ' Only Yes continues. No, Cancel or closing the box leaves the user in place.
        If dlgResult = MsgBoxResult.No Or dlgResult = MsgBoxResult.Cancel Then Exit Sub
        Dim strUserID As String = Outlook_Modules.Get_Item_From_Coded_String(CStr(Current_User.Tag), 1)
        ' Val reads leading digits and CLng makes a whole number, so only digits reach the SQL
        ' text. For example, "12abc" becomes "12", and text with no leading digits becomes "0".
        strUserID = CLng(Val(strUserID)).ToString()
        Dim strSQL As String
        Dim rsDelete As New ADODB.Recordset
        strSQL = "Delete * from Users Where (ID = " & strUserID & ");"
        ' The same ID is removed from three tables, each with its own key column name: ID,
        ' Contact_Index_ID and UserID. Each call gets a fresh Recordset.
        Database_Access_Routines.Act_On_Records(strSQL, "Delete User from Database", rsDelete)
        rsDelete = New ADODB.Recordset
        strSQL = "Delete * from ActivitiesEnabled Where (Contact_Index_ID = " & strUserID & ");"
        Database_Access_Routines.Act_On_Records(strSQL, "Delete user from Activities Enabled", rsDelete)
        rsDelete = New ADODB.Recordset
        strSQL = "Delete * from EmailSettings Where (UserID = " & strUserID & ");"
        Database_Access_Routines.Act_On_Records(strSQL, "Delete user from Email Settings Enabled", rsDelete)
        ' End stops the application, so the current user list is not used again after the delete.
        MsgBox("The User: " & strUserName & " has been removed. torvolio Sync needs to be restarted. torvolio Sync will now Exit.")
        End
    End Sub

    Private Sub MenuItem166_Click(sender As Object, e As EventArgs) Handles MenuItem166.Click
        Dim frmDelete As New frmDeleteOutlookExchangeFolder
        ' Two gates apply: an expired license blocks the tool, and so does a temporary license.
        ' The modal dialog opens only for a valid full license.
        If Not GlobalVariables.bolValidLicense Then
            MsgBox("License has expired. Returning to main menu...")
        Else
            If GlobalVariables.bolTemporary_License Then
                MsgBox("This tool is only available on the fully licensed product.")
            Else
                frmDelete.ShowDialog()
            End If
        End If
    End Sub

    Private Sub MenuItem168_Click(sender As Object, e As EventArgs) Handles MenuItem168.Click
        Dim frmClear As New frmClearItemsInFolder
        ' Same license gates as the folder-delete tool above, in front of the clear-items dialog.
        If Not GlobalVariables.bolValidLicense Then
            MsgBox("License has expired. Returning to main menu...")
        Else
            If GlobalVariables.bolTemporary_License Then
                MsgBox("This tool is only available on the fully licensed product.")
            Else
                frmClear.ShowDialog()
            End If
        End If
    End Sub

    Private Sub MenuItem171_Click(sender As Object, e As EventArgs) Handles MenuRegenerateContactBodyText.Click
        Dim frmRegenerate As New frmRegenerateBodyandSubjectText
        ' Opened modally, so the main form waits until regeneration is closed.
        frmRegenerate.ShowDialog()
    End Sub

    Private Sub MenuItem173_Click(sender As Object, e As EventArgs) Handles MenuItem173.Click
        Dim frmRemove As New frmRemoveACTContactsAfterDate
        frmRemove.ShowDialog()
    End Sub

    Private Sub MenuItem174_Click(sender As Object, e As EventArgs) Handles MenuItem174.Click
        Dim frmRemove As New frmRemoveACTActivitiesAfterDate
        ' The default instance is shown modally. The local frmRemove instance is not the one
        ' displayed.
        My.Forms.frmRemoveACTActivitiesAfterDate.ShowDialog()
    End Sub

    Private Sub chkAttachEmailToContact_CheckedChanged(sender As Object, e As EventArgs) Handles chkAttachEmailToContact.CheckedChanged
        If Not GlobalVariables.bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        ' Attachments may only be turned off while email text extraction is on. Re-checking the
        ' box raises this event again, but Checked is then True, so the message is not repeated.
        If Not GlobalVariables.bolFirstTimeUp Then
            If Not chkAttachEmailToContact.Checked Then
                If Not chkEmailExtractText.Checked Then
                    MsgBox("You must have Email Text Extraction enabled in order to disable Email Attachments.")
                    chkAttachEmailToContact.Checked = True
                End If
            End If
        End If
    End Sub

    Private Sub MenuItem176_Click(sender As Object, e As EventArgs) Handles MenuItem176.Click
        Err.Clear()
        Dim historyTypes() As Act.Framework.Histories.HistoryType = GlobalVariables.ACTFM.Histories.GetHistoryTypes()
    End Sub

    Private Sub MenuItem177_Click(sender As Object, e As EventArgs) Handles MenuReactivateLicenseUnlockCode.Click
        Activate_The_License(CStr(3850), "LICENSE_KEY_PLACEHOLDER_1", "LICENSE_KEY_PLACEHOLDER_2", "", 277, 0, "License Extension", "LICENSE_KEY_PLACEHOLDER_3")
    End Sub

    Private Sub MenuItem35_Click_1(sender As Object, e As EventArgs) Handles MenuLActivateCurrent.Click
        ' The heading and user count are set on the shared license manager before the web
        ' registration call reads them.
        Common_GLobals.Our_License_Manager.varSoftwareHeading = "torvolio Sync - License Extension"
        Common_GLobals.Our_License_Manager.varNumUsers = CStr(GlobalVariables.iMaxNumberOfUsers)
        Common_GLobals.Our_License_Manager.Web_Email_Registration()
    End Sub

    Private Sub ComboEmailActIncludeFieldname_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboEmailActIncludeFieldname.SelectedIndexChanged
        If Not GlobalVariables.bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        Dim lvItem As ListViewItem
        If bolUserSettingsChanged Then
            ' "<None>" clears the value text. Any other choice looks up the ListFieldsToConvert
            ' item with the same text.
            If ComboEmailActIncludeFieldname.Text = "<None>" Then
                txtEmailActIncludeFieldValue.Text = ""
            Else
                For Each lvItem In ListFieldsToConvert.Items
                    ' Every matching item overwrites txtEmailActIncludeFieldID, so if two items
                    ' share a name, the last one in the list wins.
                    If lvItem.Text = ComboEmailActIncludeFieldname.Text Then txtEmailActIncludeFieldID.Text = Outlook_Modules.Get_Item_From_Coded_String(CStr(lvItem.Tag), 1)
                Next
            End If
        End If
    End Sub

End Class
