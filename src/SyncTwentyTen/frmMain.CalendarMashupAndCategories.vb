' Handles the main form's menu items and buttons for the calendar mashup list, the category list,
' the default Inbox and Sent Items folders and a few settings toggles. The mashup list is rebuilt
' from the CalendarMashupMainDB table after the current ACT users are merged into it. The category
' list is filled from the destination calendar store, which is opened through a Redemption RDO
' session. The selected mashup row is kept in Current_Calendar_Mashup_User and the selected
' category in Current_List_Categories, and the copy button joins the two. Edits change only the
' list views and raise bolUserSettingsChanged; the three mashup buttons first run
' Update_All_User_Settings when any change flag is already set.
Imports System.ServiceProcess
Imports Sync_Twenty_Ten.GlobalVariables
Imports ADODB
Imports ADOX
Imports System.Management

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub MenuItem53_Click_3(sender As System.Object, e As System.EventArgs) Handles MenuItem53.Click

        Dim Outlook_Contacts_Details As New frmListOutlookContacts

        ' Show opens the form modelessly, so the main form stays usable while the contact details
        ' list is open.
        Outlook_Contacts_Details.Show()

    End Sub

    Private Sub MenuItem58_Click_1(sender As System.Object, e As System.EventArgs) Handles MenuItem58.Click
        Dim frmListACTActivityDetails As New frmListACTActivityDetails
        frmListACTActivityDetails.Show()
    End Sub

    Private Sub MenuItem63_Click_2(sender As System.Object, e As System.EventArgs) Handles MenuItem63.Click
        Dim frmCleanupActivitiesTable As New frmCleanupActivitiesTable
        ' ShowDialog opens the cleanup form modally, so this handler blocks until it is closed.
        frmCleanupActivitiesTable.ShowDialog()
    End Sub

    Private Sub MenuItem70_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem70.Click

        Dim frmListOutlookCalendarDetails As New frmListOutlookCalendarDetails
        frmListOutlookCalendarDetails.Show()

    End Sub

    Private Sub MenuItem71_Click_1(sender As System.Object, e As System.EventArgs) Handles MenuItem71.Click
        ' On a temporary license only a message is shown, and the duplicate cleaner never opens.
        If bolTemporary_License = True Then
            MsgBox("This tool is only available on the licensed product.")
        Else

            Dim Clean_Duplicates_Form As New frmCleanOutlookCalendarDuplicates

            frmCleanOutlookCalendarDuplicates.ShowDialog()
        End If
    End Sub

    Private Sub MenuItem73_Click_1(sender As System.Object, e As System.EventArgs) Handles MenuItem73.Click
        Dim frmRecurring_Tap_Events As New frmRecurring_Tap_Events
        frmRecurring_Tap_Events.ShowDialog()
    End Sub


#Region "Calendar Mashup"

    Private Sub ListCalendarMashup_ItemChecked(sender As System.Object, e As System.Windows.Forms.ItemCheckedEventArgs) Handles ListCalendarMashup.ItemChecked
        ' Setting Checked in code, as the refresh in Button56_Click does for each row, also raises
        ' this event. The bolFirstTimeUp guard keeps such events during startup from marking the
        ' settings as changed.
        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = True
        End If
    End Sub

    Private Sub Button56_Click(sender As System.Object, e As System.EventArgs) Handles Button56.Click


        Dim User_Item As Act.Framework.Users.User
        Dim varItem As ListViewItem

        Dim varUser_ID As String
        Dim varSearchString As String

        ' When any of the three change flags is set, Update_All_User_Settings runs before the rows
        ' are reloaded. This lets pending list edits be handled before Items.Clear discards them.
        If bolUserSettingsChanged = True Or bolUserSettingSyncChanged = True Or bolUserSettingBodyTextChanged = True Then
            Update_All_User_Settings("PreConvert1")
        End If

        Dim Calendar_Mashup_Recordset As New ADODB.Recordset

        ' Open_Records reports success by returning 1. Rows are ordered by ACT_Item_ID, which puts
        ' duplicate IDs next to each other so the loop below can find them with a neighbour-only
        ' comparison.
        If Open_Records("Select * From CalendarMashupMainDB Where ((USER_ID) = " & Val(txtA2OID.Text) & ") Order By ACT_Item_ID ASC", ADODB.CursorLocationEnum.adUseClient, "Refresh Calendar Mashup.", Calendar_Mashup_Recordset) <> 1 Then
            MsgBox("Error on openinng Calendar Mashup database.")
            Exit Sub
        End If
        ' From this point on, any error jumps to ErrorHandler. That path ends at ExitSub, so the
        ' recordset is closed whether the refresh succeeds or fails.
        On Error GoTo ErrorHandler

        ' If the ACT login fails, the recordset is closed and the handler returns without a
        ' message of its own.
        If ACT_Login_With_Username_And_Password(frmMainInterface.Current_User.Text, frmMainInterface.txtUsernameLogin.Text, frmMainInterface.txtACTUserPassword.Text, frmMainInterface.txtDatabase.Text, True).bolLoginSuccess = False Then
            Close_Records(Calendar_Mashup_Recordset)
            Exit Sub
        End If

        ' remove any duplicate ACT ID
        If Not (Calendar_Mashup_Recordset.EOF) Then
            Calendar_Mashup_Recordset.MoveFirst()
        End If

        Dim varACT_ID As String

        ' Each row is compared with the row after it, and the later one is deleted when the IDs
        ' match. After a delete the cursor steps back to the kept row so it is compared with the next one.
        Do While Not (Calendar_Mashup_Recordset.EOF)

            '#------- force MoveNext() right at the beginning
            '        the internal loop
            varACT_ID = Calendar_Mashup_Recordset.Fields("ACT_Item_ID").Value

            If (Not (Calendar_Mashup_Recordset.EOF)) Then
                Calendar_Mashup_Recordset.MoveNext()
            Else
                Exit Do
            End If

            If Calendar_Mashup_Recordset.EOF Then
                Exit Do
            End If

            ' Example: for IDs A, A, B, the second A is deleted and MovePrevious goes back to the
            ' first A. The next pass compares that first A with B and keeps both.
            If varACT_ID = Calendar_Mashup_Recordset.Fields("ACT_Item_ID").Value Then

                Calendar_Mashup_Recordset.Delete(AffectEnum.adAffectCurrent)

                If (Not (Calendar_Mashup_Recordset.EOF)) Then
                    Calendar_Mashup_Recordset.MovePrevious()
                End If

            End If

        Loop

        ' Each ACT user that is not Deleted is merged into the table. A new row is added when its
        ' ID is missing, and an existing row only has its status, logon and display name
        ' refreshed.
        For Each User_Item In ACTFM.Users.Users

            If User_Item.Status = Act.Framework.Users.Status.Deleted Then
                Continue For
            End If


            ' ADO Find searches forward from the current row, so the cursor is rewound first.
            ' Without this, a user whose row lies before the cursor would not be found, and a
            ' duplicate row would be added.
            If Not (Calendar_Mashup_Recordset.BOF) Then
                Calendar_Mashup_Recordset.MoveFirst()
            End If

            varUser_ID = User_Item.ID.ToString

            varSearchString = "[ACT_Item_ID] = '" & varUser_ID & "'"

            Calendar_Mashup_Recordset.Find(varSearchString)

            ' After Find fails, the cursor is at EOF. New rows start disabled, with an empty
            ' category and the ARGB value of Color.Transparent as their colour.
            If Calendar_Mashup_Recordset.EOF Then
                Calendar_Mashup_Recordset.AddNew()
                Calendar_Mashup_Recordset.Fields("USER_ID").Value = txtA2OID.Text
                Calendar_Mashup_Recordset.Fields("bolEnabled").Value = False
                Calendar_Mashup_Recordset.Fields("ACT_Item_ID").Value = User_Item.ID.ToString
                Calendar_Mashup_Recordset.Fields("iACT_Active").Value = User_Item.Status
                Calendar_Mashup_Recordset.Fields("ACT_Username").Value = Trim(User_Item.UserLogOn.ToString)
                Calendar_Mashup_Recordset.Fields("ACT_Displayname").Value = Trim(User_Item.DisplayName.ToString)
                Calendar_Mashup_Recordset.Fields("User_Category").Value = ""
                Calendar_Mashup_Recordset.Fields("User_Color").Value = Color.Transparent.ToArgb

            Else
                Calendar_Mashup_Recordset.Fields("iACT_Active").Value = User_Item.Status
                Calendar_Mashup_Recordset.Fields("ACT_Username").Value = Trim(User_Item.UserLogOn.ToString)
                Calendar_Mashup_Recordset.Fields("ACT_Displayname").Value = Trim(User_Item.DisplayName.ToString)
            End If

            Calendar_Mashup_Recordset.Update()

            If Not (Calendar_Mashup_Recordset.EOF) Then
                ' Move(0) keeps the cursor on the row that was just updated, so the next user's
                ' search starts from a defined record.
                Calendar_Mashup_Recordset.Move(0)
            End If

        Next

        If Not (Calendar_Mashup_Recordset.BOF) Then
            Calendar_Mashup_Recordset.MoveFirst()
        End If

        ListCalendarMashup.Items.Clear()

        ' Each table row becomes one list item. The subitems, in order, are status (index 1),
        ' category (index 2) and the multi-user mark (index 3); the item text itself is
        ' SubItems(0).
        Do While Not (Calendar_Mashup_Recordset.EOF)

            varItem = ListCalendarMashup.Items.Add(Trim(Check_For_DBNull_String_No_Value(Calendar_Mashup_Recordset.Fields("ACT_Username"))))

            ' store this recordset
            varItem.Tag = "-:::-" & Calendar_Mashup_Recordset.Fields("ID").Value & "-:::-" & Calendar_Mashup_Recordset.Fields("ACT_Item_ID").Value & "-:::-"

            ' The stored value comes from the ACT user's status. Only 0 is shown as Active, and
            ' every other value is shown as Innactive.
            Select Case Calendar_Mashup_Recordset.Fields("iACT_Active").Value

                Case 0
                    varItem.SubItems.Add("Active")
                Case 1
                    varItem.SubItems.Add("Innactive")
                Case Else
                    varItem.SubItems.Add("Innactive")

            End Select

            varItem.SubItems.Add(Trim(Check_For_DBNull_String_No_Value(Calendar_Mashup_Recordset.Fields("User_Category"))))

            ' Subitem colours are ignored while UseItemStyleForSubItems is True, so it must be
            ' False for the category cell to show the stored colour.
            varItem.UseItemStyleForSubItems = False

            varItem.SubItems(2).BackColor = Color.FromArgb(Calendar_Mashup_Recordset.Fields("User_Color").Value)

            ' Setting Checked here raises ListCalendarMashup_ItemChecked for each row.
            If Calendar_Mashup_Recordset.Fields("bolEnabled").Value = True Then
                varItem.Checked = True
            Else
                varItem.Checked = False
            End If

            If Calendar_Mashup_Recordset.Fields("bolMultiUserEnabled").Value = True Then
                varItem.SubItems.Add("Y")
            Else
                varItem.SubItems.Add("")
            End If

            Calendar_Mashup_Recordset.MoveNext()

        Loop

        ' Sorting is by item text, which is the ACT username.
        ListCalendarMashup.Sorting = SortOrder.Ascending
        ListCalendarMashup.Sort()


ExitSub:
        Close_Records(Calendar_Mashup_Recordset)

        ' This message is also reached after ErrorHandler has shown its error, because both paths
        ' end at ExitSub.
        MsgBox("Refresh of users done.")

        Exit Sub

ErrorHandler:

        MsgBox("Error on Refresh Calendar Mashup Users. Error: " & Err.Description)

        GoTo ExitSub

    End Sub

    Private Sub Button55_Click(sender As System.Object, e As System.EventArgs) Handles Button55.Click

        Dim User_Category As ListViewItem
        Dim iCounter As Integer = 0

        If bolUserSettingsChanged = True Or bolUserSettingSyncChanged = True Or bolUserSettingBodyTextChanged = True Then
            Update_All_User_Settings("Before Randomize Categories")
        End If

        ' Both lists must have items. With an empty category list, the loop below would never
        ' advance iCounter and would never exit.
        If ListCategories.Items.Count = 0 Then
            MsgBox("There are no items in the categories list. You must either create categories in Outlook or refresh the categories list.")
            Exit Sub
        End If

        If ListCalendarMashup.Items.Count = 0 Then
            MsgBox("There are no items in the Calendar Mashup List.")
            Exit Sub
        End If

rndMash:

        ' Categories are handed out in list order and wrap around until every mashup row has one.
        ' For example, categories X, Y, Z over five rows give X, Y, Z, X, Y. The jump back to
        ' rndMash starts a new pass over the categories.
        For Each User_Category In ListCategories.Items

            ListCalendarMashup.Items.Item(iCounter).SubItems(2).Text = User_Category.Text

            iCounter = iCounter + 1

            If iCounter >= ListCalendarMashup.Items.Count Then
                Exit For
            End If

        Next

        If iCounter < ListCalendarMashup.Items.Count Then
            GoTo rndMash
        End If

        ' Only the list view is changed here. The raised flag marks the new assignments as unsaved
        ' settings.
        bolUserSettingsChanged = True

    End Sub

    Private Sub Button57_Click(sender As System.Object, e As System.EventArgs) Handles Button57.Click
        If bolUserSettingsChanged = True Or bolUserSettingSyncChanged = True Or bolUserSettingBodyTextChanged = True Then
            Update_All_User_Settings("PreConvert1")
        End If

        Dim User_Item As ListViewItem

        ' Every row's category cell (SubItems index 2) is blanked.
        For Each User_Item In ListCalendarMashup.Items
            User_Item.UseItemStyleForSubItems = False
            User_Item.SubItems.Item(2).Text = ""
        Next

        bolUserSettingsChanged = True
    End Sub

    Private Sub Button54_Click(sender As System.Object, e As System.EventArgs)
        If bolUserSettingsChanged = True Or bolUserSettingSyncChanged = True Or bolUserSettingBodyTextChanged = True Then
            Update_All_User_Settings("PreConvert1")
        End If
    End Sub

    Private Sub ListCalendarMashup_MouseHover(sender As Object, e As System.EventArgs) Handles ListCalendarMashup.MouseHover
        ListCalendarMashup.ShowItemToolTips = True
    End Sub

    Private Sub ListCalendarMashup_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ListCalendarMashup.SelectedIndexChanged


        If ListCalendarMashup.SelectedItems.Count > 0 Then
            ' The selected row is kept in Current_Calendar_Mashup_User even after it is
            ' deselected, so Button58_Click can still copy a category onto it.
            Current_Calendar_Mashup_User = ListCalendarMashup.SelectedItems.Item(0)
        End If

    End Sub

    Private Sub EmptyCategoryToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles EmptyCategoryToolStripMenuItem.Click
        If ListCalendarMashup.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        ' Only the first selected row is cleared. Deselecting it afterwards removes the highlight,
        ' but Current_Calendar_Mashup_User still points to that row.
        ListCalendarMashup.SelectedItems.Item(0).SubItems(2).Text = ""
        bolUserSettingsChanged = True

        ListCalendarMashup.SelectedItems.Item(0).Selected = False
    End Sub

#End Region

    Private Sub Button54_Click_1(sender As System.Object, e As System.EventArgs) Handles Button54.Click
        ' This button always passes True, so every failure and the final success are reported in
        ' message boxes.
        Refresh_Categories_List(True)
    End Sub


    ''' <summary>
    ''' Loads category names from the store of the destination calendar folder into ListCategories.
    ''' With bolMessage set to False, each early exit happens silently. Each guard returns before
    ''' the list is cleared, so a failed refresh keeps the old entries. The only exception is when
    ''' the store has no categories, which leaves the list empty.
    ''' </summary>
    Private Sub Refresh_Categories_List(bolMessage As Boolean)

        Dim strMessage As String

        If Len(txtAppointments_Folder.Text) = 0 Then
            If bolMessage = True Then
                MsgBox("You must first select the destination Calendar folder.")
            End If
            Exit Sub
        End If

        ' make sure Outlook is NOT running before OPENING IT VIA RDO
        ' (this will happen if they are trying to connect to the Exchange Server)
        If ComboOutlookOrExchange.SelectedIndex > Transport_Options.Outlook Then
            If Is_Outlook_Running() = True Then
                If bolMessage = True Then
                    MsgBox("Outlook cannot be open when selecting a folder on an Exchange server Connection. Exit Outlook and try again.", , "torvolio Sync")
                End If
                Exit Sub
            End If
        End If

        strMessage = ""

        If bolValidLicense = False Then
            If bolMessage = True Then
                MsgBox("License has expired. Returning to main menu...", , "torvolio Sync")
            End If
            Exit Sub
        End If


        StatusBar1.Panels(0).Text = "Starting Exchange/Outlook Session"

        ' The session is opened with the profile, mailbox and server fields and the selected
        ' transport index. The failure message is chosen by comparing the combo text with Outlook.
        If Start_RDO_Session(txtOutlookProfile.Text, txtUserProfilePassword.Text, txtExchangeMailbox.Text, txtExchangeServerName.Text, txtExchangePassword.Text, ComboOutlookOrExchange.SelectedIndex) = False Then
            If ComboOutlookOrExchange.Text = "Outlook" Then
                If bolMessage = True Then
                    MsgBox("Failed to Start Outlook. Either Outlook is not installed or your messaging libraries are not functioning. For more details on this error, refer to the processing log.", , "torvolio Sync")
                End If
            Else
                If bolMessage = True Then
                    MsgBox("Failed to Start the Exchange Connector. This could be caused by one of the reasons below:" & vbCrLf & _
                           "    1- Your messaging (MAPI) libraries are not functioning." & vbCrLf & _
                           "    2- The Exchange Mailbox does not exist." & vbCrLf & _
                           "    3- You do not have permissions to access Exchange." & vbCrLf & vbCrLf & _
                           "Please use the test mechanism to ensure that you can successfully access the Exchange mailbox and then set all the correct permissions.", , "torvolio Sync")
                End If


            End If

            Exit Sub

        End If

        ' Setting the form as the RDO session's parent window makes any dialogs the session shows
        ' belong to this form.
        RDOSession.ParentWindow = Me.Handle

        Dim rdoCalendar_Store As Redemption.RDOStore2
        Dim rdoCategory As Redemption.RDOCategory
        Dim listEnteryItem As ListViewItem

        rdoCalendar_Store = Nothing

        ' The store is looked up only by the saved store ID. An empty ID leaves rdoCalendar_Store
        ' as Nothing, which the next check reports.
        If txtAppointment_StoreID.Text.Length > 0 Then

            Try
                rdoCalendar_Store = RDOSession.GetStoreFromID(txtAppointment_StoreID.Text)

            Catch ex As Exception
                If bolMessage = True Then
                    MsgBox("User Calendar Folder Store Failed to mount. Error: " & Err.Description)
                End If
                Err.Clear()
                Exit Sub
            End Try

        End If


        If rdoCalendar_Store Is Nothing Then
            If bolMessage = True Then
                MsgBox("There is no store saved for the destination Calendar folder. Select the Calendar folder again.")
            End If
            Exit Sub
        End If

        Dim rdoCategories As Redemption.RDOCategories
        rdoCategories = rdoCalendar_Store.Categories


        ' The old entries are removed before the count check, so a store with no categories ends
        ' with an empty list.
        ListCategories.Items.Clear()

        If rdoCategories.Count = 0 Then
            If bolMessage = True Then
                MsgBox("There are no categories defined on the destination Calendar store. Define them and refresh the categories again.")
            End If

            Exit Sub

        End If


        For Each rdoCategory In rdoCategories


            listEnteryItem = ListCategories.Items.Add(rdoCategory.Name)

        Next

        ListCategories.Sorting = SortOrder.Ascending
        ListCategories.Sort()

        If bolMessage = True Then
            MsgBox("Categories Refreshed")
        End If

        StatusBar1.Panels(0).Text = ""


    End Sub

    Private Sub ListCategories_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ListCategories.SelectedIndexChanged
        If ListCategories.SelectedItems.Count > 0 Then

            ' Only one category is highlighted at a time. The previously chosen item gets back its
            ' default colours before the new one is painted teal on white.
            If Current_List_Categories IsNot Nothing Then
                Current_List_Categories.BackColor = Color.Transparent
                Current_List_Categories.ForeColor = Color.Black
            End If

            ' The choice stays in Current_List_Categories after the ListView selection changes,
            ' and Button58_Click reads it from there.
            Current_List_Categories = ListCategories.SelectedItems.Item(0)

            Current_List_Categories.BackColor = Color.Teal
            Current_List_Categories.ForeColor = Color.White

        End If
    End Sub

    Private Sub Button58_Click(sender As System.Object, e As System.EventArgs) Handles Button58.Click
        If Current_List_Categories Is Nothing Then
            MsgBox("You must first select the category to map over.")
            Exit Sub
        End If

        ' A ListViewItem's ListView property becomes Nothing once the item is removed from its
        ' list. This happens, for example, when a refresh clears ListCalendarMashup, so a stale
        ' saved row is rejected here.
        If Current_Calendar_Mashup_User Is Nothing OrElse Current_Calendar_Mashup_User.ListView Is Nothing Then
            MsgBox("You must select a Calendar Mashup User to copy the category to.")
            Exit Sub
        End If

        ' The category name is copied into the mashup row's category cell. The cell colour is not
        ' changed.
        Current_Calendar_Mashup_User.SubItems(2).Text = Current_List_Categories.Text

        bolUserSettingsChanged = True
    End Sub


    Private Sub MenuItem135_Click(sender As System.Object, e As System.EventArgs) Handles MenuItem135.Click
        ' The check mark is flipped, and the new state is written to registry setting 119.
        If MenuItem135.Checked = True Then
            MenuItem135.Checked = False
            Set_Registry_Data(119, False)
        Else
            MenuItem135.Checked = True
            Set_Registry_Data(119, True)
        End If
    End Sub

    Private Sub MenuItem158_Click(sender As System.Object, e As System.EventArgs) Handles MenuItem158.Click
        If bolTemporary_License = True Then
            MsgBox("Act! Tools are only available on the licensed product.")
        Else
            Dim History_Remover_Form As New frmDuplicateHistoryRemover

            frmDuplicateHistoryRemover.ShowDialog()
        End If

    End Sub

    Private Sub MenuItem159_Click(sender As System.Object, e As System.EventArgs) Handles MenuItem159.Click
        Dim strLastContact As String

        ' The registry value 406 is read, and an empty value stops the handler with a message.
        If Len(Get_Application_Registry_Data(406)) = 0 Then
            MsgBox("There is no value on the Last Contact Processed Registry.")
            Exit Sub
        End If

        strLastContact = Get_Application_Registry_Data(406)

        MsgBox("Last Contact Processed by torvolio Sync: " & strLastContact)

    End Sub

    Private Sub MenuItem164_Click_1(sender As System.Object, e As System.EventArgs) Handles MenuItem164.Click
        If MenuItem164.Checked = True Then
            MenuItem164.Checked = False
        Else
            MenuItem164.Checked = True
        End If

        ' The value written to setting 407 is the check state after the toggle.
        Set_Registry_Data(407, MenuItem164.Checked)

    End Sub

    Private Sub MenuItem167_Click(sender As System.Object, e As System.EventArgs) Handles MenuItem167.Click
        Dim Delete_History_Form As New frmDeleteHistoryItemsByType
        frmDeleteHistoryItemsByType.ShowDialog()
    End Sub

    Private Sub MenuItem179_Click(sender As System.Object, e As System.EventArgs) Handles MenuItem179.Click

    End Sub

    Private Sub MenuItem171_Click_1(sender As System.Object, e As System.EventArgs) Handles MenuItem171.Click
        Activate_The_License(3923, "", "LICENSE_SECRET_PLACEHOLDER_1", "", 181, -12, "Extend License for 1 Year", "")
    End Sub

    Private Sub MenuItem169_Click(sender As System.Object, e As System.EventArgs) Handles MenuItem169.Click
        Activate_The_License(3924, "", "LICENSE_SECRET_PLACEHOLDER_2", "", 181, -3, "Extend License for 3 months", "")
    End Sub

    Private Sub MenuItem172_Click(sender As System.Object, e As System.EventArgs) Handles MenuItem172.Click
        ' The heading and user count are set on the shared Our_License_Manager before
        ' Web_Email_Registration is called. The two request items differ only in the heading text.
        Our_License_Manager.varSoftwareHeading = "Request 1-Year License Extension"
        Our_License_Manager.varNumUsers = Our_License_Manager.UserRegistry5
        Our_License_Manager.Web_Email_Registration()
    End Sub

    Private Sub MenuItem175_Click(sender As System.Object, e As System.EventArgs) Handles MenuItem175.Click
        Our_License_Manager.varSoftwareHeading = "Request 3-Month License Extension"
        Our_License_Manager.varNumUsers = Our_License_Manager.UserRegistry5
        Our_License_Manager.Web_Email_Registration()
    End Sub

    Private Sub MenuItem40_Click(sender As System.Object, e As System.EventArgs) Handles MenuItem40.Click
        Dim Login_Tester_Form As New frmExchangeLoginTester
        Login_Tester_Form.Show()
    End Sub

    Private Sub schScanSubfolders_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkScanEmailSubfolders.CheckedChanged
        If bolFirstTimeUp = False Then
            ' The change flag takes whatever Check_If_User_Can_Modify_Settings returns, so it can
            ' also be set to False here. Changes made during startup are ignored.
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    Private Sub MenuItem183_Click(sender As System.Object, e As System.EventArgs) Handles MenuItem183.Click

        Dim frmEmailRetrieveDefaultsForAll As New frmEmailRetrieveDefaultsForAll

        Dim selected_user As ListViewItem


        frmEmailRetrieveDefaultsForAll.Show()

        ' Clones are added because a ListViewItem can belong to only one ListView. The copies get
        ' white and black colours, so the main list's highlighting is not carried over.
        For Each selected_user In ListUsers.CheckedItems
            ' copy it over
            selected_user = frmEmailRetrieveDefaultsForAll.ListUsers.Items.Add(selected_user.Clone)

            selected_user.BackColor = Color.White
            selected_user.ForeColor = Color.Black

        Next

        frmEmailRetrieveDefaultsForAll.ListUsers.Sorting = SortOrder.Ascending

        frmEmailRetrieveDefaultsForAll.ListUsers.Sort()
    End Sub

    ''' <summary>
    ''' Fills the Inbox and Sent Items name, entry ID, store ID and store name fields from the
    ''' default folders of the RDO session. Checks run first, in this order: modify permission,
    ''' running Outlook, license, then an existing ACT database file.
    ''' </summary>
    Private Sub PictureBox11_Click(sender As System.Object, e As System.EventArgs) Handles PictureBox11.Click

        If Check_If_User_Can_Modify_Settings() = False Then
            Exit Sub
        End If

        ' make sure Outlook is NOT running before OPENING IT VIA RDO
        ' (this will happen if they are trying to connect to the Exchange Server)
        If ComboOutlookOrExchange.SelectedIndex = Transport_Options.Office_365_With_Outlook Then
            If Is_Outlook_Running() = True Then
                MsgBox("Outlook cannot be open when selecting a folder on an Exchange server Connection. Exit Outlook and try again.", , "torvolio Sync")
                Exit Sub
            End If
        End If


        Dim varUserEntryID As String = ""
        Dim varUserName As String = ""

        Dim varProfileName As String
        Dim varProfilePassword As String
        Dim varMailbox As String
        Dim bolReturn As Boolean = True
        Dim strErrorLocation As String

        On Error GoTo ErrorHandler

        varProfileName = ""
        varProfilePassword = ""
        varMailbox = ""

        If bolValidLicense = False Then
            MsgBox("License has expired. Returning to main menu...", , "torvolio Sync")
            Exit Sub
        End If

        If My.Computer.FileSystem.FileExists(txtDatabase.Text) = False Then
            MsgBox("You must first select a valid Act! Database.", , "torvolio Sync")
            Exit Sub
        End If


        ' When the iDB_Login_And_Database level is on, PCRM_Status_Handling_Module also logs the
        ' progress steps.
        If DB_Level.iDB_Login_And_Database = True Then
            PCRM_Status_Handling_Module("Starting RDO Session. 001", True, 0)
        End If

        StatusBar1.Panels(0).Text = "Starting Exchange/Outlook Session"

        If Start_RDO_Session(txtOutlookProfile.Text, txtUserProfilePassword.Text, txtExchangeMailbox.Text, txtExchangeServerName.Text, txtExchangePassword.Text, ComboOutlookOrExchange.SelectedIndex) = False Then
            If ComboOutlookOrExchange.Text = "Outlook" Then
                MsgBox("Failed to Start Outlook. Either Outlook is not installed or your messaging libraries are not functioning. For more details on this error, refer to the processing log.", , "torvolio Sync")
            Else
                MsgBox("Failed to Start the Exchange Connector. This could be caused by one of the reasons below:" & Chr(13) & _
                       "    1- Your messaging (MAPI) libraries are not functioning." & Chr(13) & _
                       "    2- The Exchange Mailbox does not exist." & Chr(13) & _
                       "    3- You do not have permissions to access Exchange." & Chr(13) & Chr(13) & _
                       "Please use the test mechanism to ensure that you can successfully access the Exchange mailbox and then set all the correct permissions.", , "torvolio Sync")
            End If

            Exit Sub

        End If

        ' strErrorLocation names the last step reached, so ErrorHandler's message shows where the
        ' failure happened.
        strErrorLocation = "CTINBX 002"

        If DB_Level.iDB_Login_And_Database = True Then
            PCRM_Status_Handling_Module("Selecting Inbox Folder. 002", True, 0)
        End If

        StatusBar1.Panels(0).Text = "Select Inbox Folder"
        Application.DoEvents()

        Dim Inbox_Folder As Redemption.RDOFolder
        Dim SentItems_Folder As Redemption.RDOFolder

        ' With Resume Next, an error from GetDefaultFolder is turned into a Nothing folder. That
        ' gives the user a specific message instead of the generic handler's message.
        On Error Resume Next

        Err.Clear()

        Inbox_Folder = RDOSession.Stores.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderInbox)

        If Err.Number <> 0 Then
            Err.Clear()
            Inbox_Folder = Nothing
        End If

        If Inbox_Folder Is Nothing Then
            MsgBox("There is no Inbox folder defined.")
            Exit Sub
        End If

        On Error GoTo ErrorHandler

        ' The Inbox fields are written and the settings are marked as changed before the Sent
        ' Items lookup. If that lookup fails, the Inbox values stay filled in.
        txtEmailInboxName.Text = Inbox_Folder.Name
        txtEmailInboxEntryID.Text = Inbox_Folder.EntryID
        txtEmailInboxStoreID.Text = Inbox_Folder.StoreID
        txtInboxStoreName.Text = Inbox_Folder.Parent.Store.Name

        bolUserSettingsChanged = True

        On Error Resume Next

        Err.Clear()

        SentItems_Folder = RDOSession.Stores.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderSentMail)

        If Err.Number <> 0 Then
            Err.Clear()
            SentItems_Folder = Nothing
        End If

        If SentItems_Folder Is Nothing Then
            MsgBox("There is no Sent Items folder defined.")
            Exit Sub
        End If

        On Error GoTo ErrorHandler

        txtEmailSentItemsName.Text = SentItems_Folder.Name
        txtEmailSentItemsEntryID.Text = SentItems_Folder.EntryID
        txtEmailSentItemsStoreID.Text = SentItems_Folder.StoreID
        txtSentItemsStoreName.Text = SentItems_Folder.Parent.Store.Name

        strErrorLocation = "SCNT 34"

' Both the normal path and ErrorHandler end here, so the completion message is shown in either
' case.
ExitSub:

        MsgBox("Done setting up all the default folders.")

        StatusBar1.Panels(0).Text = ""
        Exit Sub

ErrorHandler:

        MsgBox("Error on Settings Default Inbox/Sent Items at " & strErrorLocation & ". Error: " & Err.Description)

        GoTo ExitSub

    End Sub

    Private Sub frameServerOptions_Enter(sender As System.Object, e As System.EventArgs) Handles frameServerOptions.Enter

    End Sub
End Class
