' Manages the main form's Inbox and Sent Items field exclusions, plus several menu, checkbox and
' folder-clearing handlers. Display_Exclusions loads an exclusions table into a ListView and
' stores each row's ID and operand index in the item's Tag. The edit and delete buttons read those
' values back with Get_Item_From_Coded_String. Edit dialogs get their field list from
' Add_Items_To_Mail_Combo_Droplist before their values are set, and delete handlers reload the
' list afterwards. The form-level flags bolFirstTimeUp and bolUserSettingsChanged are shared by
' the handlers: the first suppresses reactions while it is set, and the second marks settings for
' a later save.
Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Fills a dialog's field combo through late binding, since the parameter is Object. The Sent
    ''' Items list has 34 names; the Inbox list (bolInbox True) leaves out RecipientEmailAddress and
    ''' has 33. Setting sorted at the end shows the names alphabetically whatever order they were
    ''' added in.
    ''' </summary>
    Private Sub Add_Items_To_Mail_Combo_Droplist(ByRef comboMailComboFields As Object, ByVal bolInbox As Boolean)
        comboMailComboFields.Items.Add("AlternateRecipientAllowed")
        comboMailComboFields.Items.Add("AutoForwarded")
        comboMailComboFields.Items.Add("BCC")
        comboMailComboFields.Items.Add("Body")
        comboMailComboFields.Items.Add("Categories")
        comboMailComboFields.Items.Add("CC")
        comboMailComboFields.Items.Add("Companies")
        comboMailComboFields.Items.Add("ConversationIndex")
        comboMailComboFields.Items.Add("ConversationTopic")
        comboMailComboFields.Items.Add("CreationTime")
        comboMailComboFields.Items.Add("DeferredDeliveryTime")
        comboMailComboFields.Items.Add("DeleteAfterSubmit")
        comboMailComboFields.Items.Add("ExpiryTime")
        comboMailComboFields.Items.Add("FlagDueBy")
        comboMailComboFields.Items.Add("FlagRequest")
        comboMailComboFields.Items.Add("HTMLBody")
        comboMailComboFields.Items.Add("LastModificationDate")
        comboMailComboFields.Items.Add("Mileage")
        comboMailComboFields.Items.Add("NoAging")
        comboMailComboFields.Items.Add("ReadReceiptRequested")
        comboMailComboFields.Items.Add("ReceivedByName")
        comboMailComboFields.Items.Add("ReceivedOnBehalfOfName")
        comboMailComboFields.Items.Add("ReceivedTime")
        If bolInbox = False Then
            comboMailComboFields.Items.Add("RecipientEmailAddress")
        End If
        comboMailComboFields.Items.Add("ReminderOverideDefault")
        comboMailComboFields.Items.Add("ReminderPlaySound")
        comboMailComboFields.Items.Add("ReminderTime")
        comboMailComboFields.Items.Add("SenderName")
        comboMailComboFields.Items.Add("Sent")
        comboMailComboFields.Items.Add("SenderEmailAddress")
        comboMailComboFields.Items.Add("SentOn")
        comboMailComboFields.Items.Add("SentOnBehalfOfName")
        comboMailComboFields.Items.Add("Subject")
        comboMailComboFields.Items.Add("To")
        comboMailComboFields.sorted = True

    End Sub
	''' <summary>
	''' Clicking a column sorts ascending, then installs a comparer for the clicked column index.
	''' The same steps are repeated for the Inbox list below.
	''' </summary>
	Private Sub ListSentItemsExclusions_ColumnClick(ByVal eventSender As Object, ByVal eventArgs As ColumnClickEventArgs) Handles ListSentItemsExclusions.ColumnClick
		ListSentItemsExclusions.Sorting = System.Windows.Forms.SortOrder.Ascending
		ListSentItemsExclusions.Sort()
        ListSentItemsExclusions.ListViewItemSorter = New MyListComparer.ListViewItemComparer(eventArgs.Column)
	End Sub
	
	
	Private Sub ListInboxExclusions_ColumnClick(ByVal eventSender As Object, ByVal eventArgs As ColumnClickEventArgs) Handles ListInboxExclusions.ColumnClick
		ListInboxExclusions.Sorting = System.Windows.Forms.SortOrder.Ascending
		ListInboxExclusions.Sort()
        ListInboxExclusions.ListViewItemSorter = New MyListComparer.ListViewItemComparer(eventArgs.Column)
	End Sub
	
	''' <summary>
	''' Opens the Sent Items edit dialog for the first selected row only, even when several rows are
	''' selected.
	''' </summary>
	Private Sub Button28_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button28.Click
		Dim SentExclusionEdit As New frmSentItemsEditExclusion 'make it new every time
        If ListSentItemsExclusions.SelectedItems.Count = 0 Then
            MsgBox("You must first select an item to edit.", , "torvolio Sync")
            Exit Sub
        End If
        With SentExclusionEdit
            ' The combo must be filled before ComboEmailField.Text is set below, so that the
            ' stored field name can match an entry.
            Call Add_Items_To_Mail_Combo_Droplist(.ComboEmailField, False)
        End With
        SentExclusionEdit.txtFieldValue.Text = ListSentItemsExclusions.SelectedItems.Item(0).Text
        ' Tag item 2 is the stored operand index, used directly as the condition combo's
        ' SelectedIndex. For Tag "-:::-17-:::-2" the index is 2.
        SentExclusionEdit.ComboCondition.SelectedIndex = CInt(Get_Item_From_Coded_String(CStr(ListSentItemsExclusions.SelectedItems.Item(0).Tag), 2))
        ' SubItems(2) is the third column, which holds the field name; column 0 is the value and
        ' column 1 is the operand text.
        SentExclusionEdit.ComboEmailField.Text = ListSentItemsExclusions.SelectedItems.Item(0).SubItems(2).Text
        ' Tag item 1 is the record ID, which the dialog uses to know which row it is editing; here
        ' it is converted with CInt.
        SentExclusionEdit.strExclusionID = CInt(Get_Item_From_Coded_String(CStr(ListSentItemsExclusions.SelectedItems.Item(0).Tag), 1))
        SentExclusionEdit.ShowDialog()

    End Sub
	
	''' <summary>
	''' Deletes every selected Sent Items exclusion from the Sent_Items_Exclusions table by matching
	''' each row's Tag ID against the ID column.
	''' </summary>
	Private Sub Button49_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button49.Click
        On Error GoTo Errproc
        If ListSentItemsExclusions.SelectedItems.Count = 0 Then
            MsgBox("You must first select exclusions to delete.", , "torvolio Sync")
            Exit Sub
        End If
        Dim Response As MsgBoxResult = MsgBox("Do you want to delete the selected Sent Items Field Exclusions?", MsgBoxStyle.YesNo, "torvolio Sync")
        If Response = MsgBoxResult.No Then
            Exit Sub
        End If

        Dim frs_Sent_Items_Exceptions As New ADODB.Recordset

        ' Open_Records signals success with 1; any other result is treated as failure and the
        ' empty recordset is still closed.
        If Open_Records("Sent_Items_Exclusions", ADODB.CursorLocationEnum.adUseClient, "Sent Items Deleteion", frs_Sent_Items_Exceptions) <> 1 Then
            MsgBox("Failed to Open Sent Email Exceptions database.", , "torvolio Sync")
            Call Close_Records(frs_Sent_Items_Exceptions)
            Exit Sub
        End If

        Dim item_Sent_Ex As ListViewItem
        For Each item_Sent_Ex In ListSentItemsExclusions.SelectedItems
            ' The cursor is rewound before each search because Find only searches forward from the
            ' current row, and the selected IDs are in no particular order. The BOF test skips
            ' MoveFirst when the cursor is at BOF, as on an empty table.
            If frs_Sent_Items_Exceptions.BOF = False Then
                frs_Sent_Items_Exceptions.MoveFirst()
            End If
            ' If the ID is not found, Find leaves the cursor at EOF, so the EOF test below makes
            ' Delete run only on a match; IDs that are missing are skipped silently.
            frs_Sent_Items_Exceptions.Find("ID = " & Get_Item_From_Coded_String(CStr(item_Sent_Ex.Tag), 1), 0, ADODB.SearchDirectionEnum.adSearchForward)
            If frs_Sent_Items_Exceptions.EOF = False Then
                frs_Sent_Items_Exceptions.Delete()
            End If
        Next
        ' Shown only when the loop finishes; an error jumps to Errproc instead.
        MsgBox("Selected Sent Item Exclusions deleted.", , "torvolio Sync")
' Reached on both success and error, so the recordset is always closed and the list reloaded from
' the table, showing whatever deletions did complete.
Cleanup:
        Call Close_Records(frs_Sent_Items_Exceptions)
        Call frmMainInterface.Display_Sent_Items_Exceptions()
        Exit Sub
Errproc:
        MsgBox("Error: " & Err.Description & ". on Sent Items Exclusion Delete.", , "torvolio Sync")
        Resume Cleanup
        

    End Sub
	
	''' <summary>
	''' Opens a fresh Inbox add dialog with the Inbox field list, which has no RecipientEmailAddress
	''' entry.
	''' </summary>
	Private Sub Button53_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button53.Click
        Dim Inbox_Exclusions_Add_One As New frmInboxAddException
        With Inbox_Exclusions_Add_One
            Call Add_Items_To_Mail_Combo_Droplist(.ComboEmailField, True)
        End With
		Inbox_Exclusions_Add_One.ShowDialog()

	End Sub
	
	
	''' <summary>
	''' Inbox counterpart of the Sent Items edit handler. It fills the dialog in the same order, but
	''' passes the ID from Tag item 1 without CInt.
	''' </summary>
	Private Sub Button51_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button51.Click
        Dim Inbox_Exclusions_One As New frmInboxEditException
        If Me.ListInboxExclusions.SelectedItems.Count = 0 Then
            MsgBox("You must first select an item to edit.", , "torvolio Sync")
            Exit Sub
        End If
        With Inbox_Exclusions_One
            Call Add_Items_To_Mail_Combo_Droplist(.ComboEmailField, True)
        End With
        Inbox_Exclusions_One.txtFieldValue.Text = ListInboxExclusions.SelectedItems.Item(0).Text
        Inbox_Exclusions_One.ComboCondition.SelectedIndex = CInt(Get_Item_From_Coded_String(CStr(ListInboxExclusions.SelectedItems.Item(0).Tag), 2))
        Inbox_Exclusions_One.ComboEmailField.Text = ListInboxExclusions.SelectedItems.Item(0).SubItems(2).Text
        Inbox_Exclusions_One.strExclusionID = Get_Item_From_Coded_String(CStr(ListInboxExclusions.SelectedItems.Item(0).Tag), 1)
        Inbox_Exclusions_One.ShowDialog()
    End Sub
	
	''' <summary>
	''' Inbox counterpart of the Sent Items delete handler, working on Inbox_Exclusions and
	''' refreshing through Display_Inbox_Exception.
	''' </summary>
	Private Sub Button52_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button52.Click
        On Error GoTo Errproc
        If ListInboxExclusions.SelectedItems.Count = 0 Then
            MsgBox("You must first select Inbox exclusions to delete.", , "torvolio Sync")
            Exit Sub
        End If
        Dim Response As MsgBoxResult = MsgBox("Do you want to delete the selected Inbox Field Exclusions?", MsgBoxStyle.YesNo, "torvolio Sync")
        If Response = MsgBoxResult.No Then
            Exit Sub
        End If

        Dim frs_Inbox_Exceptions As New ADODB.Recordset

        If Open_Records("Inbox_Exclusions", ADODB.CursorLocationEnum.adUseClient, "Inbox Exclusion Deleteion", frs_Inbox_Exceptions) <> 1 Then
            MsgBox("Failed to Open Inbox Exceptions database.", , "torvolio Sync")
            Call Close_Records(frs_Inbox_Exceptions)
            Exit Sub
        End If

        Dim Item_Inbox_Ex As ListViewItem
        For Each Item_Inbox_Ex In ListInboxExclusions.SelectedItems
            ' Rewinds before each search because Find only searches forward from the current row.
            If frs_Inbox_Exceptions.BOF = False Then
                frs_Inbox_Exceptions.MoveFirst()
            End If
            frs_Inbox_Exceptions.Find("ID = " & Get_Item_From_Coded_String(CStr(Item_Inbox_Ex.Tag), 1), 0, ADODB.SearchDirectionEnum.adSearchForward)
            If frs_Inbox_Exceptions.EOF = False Then
                frs_Inbox_Exceptions.Delete()
            End If
        Next
        MsgBox("Selected Inbox Exclusions deleted.", , "torvolio Sync")
Cleanup:
        Call Close_Records(frs_Inbox_Exceptions)
        Call frmMainInterface.Display_Inbox_Exception()
        Exit Sub
Errproc:
        MsgBox("Error: " & Err.Description & ". on Inbox Exclusion Delete.", , "torvolio Sync")
        Resume Cleanup

    End Sub
	
	''' <summary>
	''' While bolFirstTimeUp is set, toggling does nothing. Otherwise the change flag takes the
	''' result of Check_If_User_Can_Modify_Settings, so it can also be reset to False.
	''' </summary>
	Private Sub chkEmailIntegrationDateAutoUpdate_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkEmailIntegrationDateAutoUpdate.CheckedChanged
		If bolFirstTimeUp = True Then
			Exit Sub
		End If
        bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
	End Sub
	
	Private Sub MenuItem8_Click_1(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MenuItem8.Click
        ' The process name combines a fixed prefix with the version number returned by
        ' Retrieve_ACT_Version_Number.
        Dim Background_Process_Name As String = "torvolio-sync-svc-" & Retrieve_ACT_Version_Number()

        Dim bolSyncIsRunning As Boolean = Is_Sync_Running_In_Background(Background_Process_Name)
        If bolSyncIsRunning = False Then
            MsgBox("No background sync is running.", , "torvolio Sync")
            Exit Sub
        End If

        ' The stop is only requested by writing True to registry setting 200; the handler does not
        ' wait for the process to exit before showing its message.
        Call Set_Registry_Data(200, True)
        MsgBox("Background processing has been stopped.", , "torvolio Sync")

	End Sub
	
	''' <summary>
	''' Toggles the menu check and writes the new checked state to registry setting 202, so the two
	''' stay equal. It is ignored while bolFirstTimeUp is set.
	''' </summary>
	Private Sub MenuItem26_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MenuItem26.Click
		If bolFirstTimeUp Then Exit Sub
		If Me.MenuItem26.Checked = True Then
			Me.MenuItem26.Checked = False
			Call Set_Registry_Data(202, False)
		Else
			Me.MenuItem26.Checked = True
			Call Set_Registry_Data(202, True)
		End If
	End Sub
	
	Private Sub PictureBox6_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PictureBox6.Click
        Dim Response As MsgBoxResult = MsgBox("Do you want to clear the contact folder settings?", MsgBoxStyle.YesNo, "torvolio Sync")
        If Response = MsgBoxResult.No Then
            Exit Sub
        End If
        ' The stored folder is reset only when a user is selected, using the user ID from Tag item
        ' 1; the last argument is 2 here, 0 for appointments and 1 for tasks. The text boxes are
        ' cleared either way.
        If IsNothing(Current_User) = False Then Call Reset_Folder_To_Empty_By_ID(Get_Item_From_Coded_String(CStr(Current_User.Tag), 1), 2)

        txtContactFolder.Text = ""
        txtContactsEntryID.Text = ""
        txtContactsStoreID.Text = ""
        txtContactStoreName.Text = ""
        ' Marks user settings as changed so the cleared values are included in the next save.
        bolUserSettingsChanged = True


    End Sub

    Private Sub PictureBox7_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PictureBox7.Click
        Dim Response As MsgBoxResult = MsgBox("Do you want to clear the Appointment Folder settings?", MsgBoxStyle.YesNo, "torvolio Sync")
        If Response = MsgBoxResult.No Then
            Exit Sub
        End If
        ' Same steps as the contact folder handler, with folder code 0.
        If IsNothing(Current_User) = False Then Call Reset_Folder_To_Empty_By_ID(Get_Item_From_Coded_String(CStr(Current_User.Tag), 1), 0)
        txtAppointments_Folder.Text = ""
        txtAppointment_EntryID.Text = ""
        txtAppointment_StoreID.Text = ""
        txtCalendarStoreName.Text = ""
        bolUserSettingsChanged = True
    End Sub

    Private Sub PictureBox8_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PictureBox8.Click
        Dim Response As MsgBoxResult = MsgBox("Do you want to clear the Tasks folder settings?", MsgBoxStyle.YesNo, "torvolio Sync")
        If Response = MsgBoxResult.No Then
            Exit Sub
        End If
        ' Same steps as the contact folder handler, with folder code 1.
        If IsNothing(Current_User) = False Then Call Reset_Folder_To_Empty_By_ID(Get_Item_From_Coded_String(CStr(Current_User.Tag), 1), 1)

        txtTask_Folder.Text = ""
        txtTask_Folder_EntryID.Text = ""
        txtTask_Folder_StoreID.Text = ""
        txtTasksStoreName.Text = ""
        bolUserSettingsChanged = True
    End Sub
	
	Private Sub Activity_ID_Delete_Interface(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

		Dim Activity_Delete_ID_Specific As New frmActivityDeleteById
		
		
		frmActivityDeleteById.ShowDialog()
		
	End Sub
	
	
	
	''' <summary>
	''' Before opening the Exchange dates dialog, pending database and user setting changes are
	''' saved so that the stored settings match the screen.
	''' </summary>
	Private Sub MenuItem49_Click_1(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MenuItem49.Click
        Dim fExchNorm As New frmExchange_Dates_Normalization
        If IsNothing(Current_User) Then
            MsgBox("You must select a user first.", , "torvolio Sync")
            Exit Sub
        End If
        ' Any of the three user-setting flags triggers a single Update_All_User_Settings call.
        If bolDatabaseSettingsChanged = True Then Update_ALL_Database_Settings()
        If bolUserSettingsChanged = True Or bolUserSettingSyncChanged = True Or bolUserSettingBodyTextChanged = True Then Call Update_All_User_Settings("Normalize Exchange")
        Dim item_user_Collection As ListViewItem
        Dim item_user_process As ListViewItem
        ' Copies each checked user, with its text and Tag, into the dialog's list. Current_User
        ' only requires a selected user, so this list can be empty.
        For Each item_user_Collection In ListUsers.CheckedItems
            item_user_process = fExchNorm.ListUsers.Items.Add(item_user_Collection.Text)
            item_user_process.Tag = item_user_Collection.Tag
        Next
        fExchNorm.ShowDialog()
    End Sub
	
	Private Sub MenuRemoveIndexTables_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MenuRemoveIndexTables.Click
		Call Remove_All_Indexes(True, 100)
	End Sub
	
	''' <summary>
	''' Only clears the Inbox text boxes and flags the change; unlike the contact, appointment and
	''' task handlers, it makes no Reset_Folder_To_Empty_By_ID call.
	''' </summary>
	Private Sub PictureBox9_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PictureBox9.Click
        Dim Response As MsgBoxResult = MsgBox("Do you want to clear the Inbox folder settings?", MsgBoxStyle.YesNo, "torvolio Sync")
        If Response = MsgBoxResult.No Then
            Exit Sub
        End If
        txtEmailInboxName.Text = ""
        txtEmailInboxEntryID.Text = ""
        txtEmailInboxStoreID.Text = ""
        txtInboxStoreName.Text = ""
        bolUserSettingsChanged = True
    End Sub
	
	''' <summary>
	''' Works like the Inbox handler: it clears the boxes and flags the change, with no stored
	''' reset.
	''' </summary>
	Private Sub PictureBox10_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PictureBox10.Click
        Dim Response As MsgBoxResult = MsgBox("Do you want to clear the Sent Items folder settings?", MsgBoxStyle.YesNo, "torvolio Sync")
        If Response = MsgBoxResult.No Then
            Exit Sub
        End If
        txtEmailSentItemsName.Text = ""
        txtEmailSentItemsEntryID.Text = ""
        txtEmailSentItemsStoreID.Text = ""
        txtSentItemsStoreName.Text = ""
        bolUserSettingsChanged = True
	End Sub
	
	''' <summary>
	''' Uses the same bolFirstTimeUp guard and permission check as the email integration checkbox.
	''' </summary>
	Private Sub chkEnableDefaulAutodiscover_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkEnableDefaulAutodiscover.CheckedChanged
		If bolFirstTimeUp = True Then
			Exit Sub
		End If
        bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
	End Sub
	
    Private Sub ListBouncedEmailsMarkers_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListBouncedEmailsMarkers.SelectedIndexChanged

	End Sub

    ''' <summary>
    ''' Shown only for a purchased license; a temporary license ends here with a message.
    ''' </summary>
    Private Sub MenuItem53_Click_2(sender As Object, e As EventArgs)
        If bolTemporary_License = True Then
            MsgBox("This tool only works with a purchased license of torvolio Sync.")
            Exit Sub
        End If

        Dim fActivityCleanUp As New frmCleanupActivitiesTable
        frmCleanupActivitiesTable.ShowDialog()

    End Sub

    ''' <summary>
    ''' Public; the Sent Items delete handler calls it through frmMainInterface to reload the list.
    ''' It reads SentItemValue, SentItemOperand and SentItemField.
    ''' </summary>
    Public Sub Display_Sent_Items_Exceptions()
        Call Display_Exclusions("Sent_Items_Exclusions", "SentItem", ListSentItemsExclusions)
    End Sub

    ''' <summary>
    ''' Public; the Inbox delete handler calls it through frmMainInterface. It reads the InboxValue,
    ''' InboxOperand and InboxField columns.
    ''' </summary>
    Public Sub Display_Inbox_Exception()
        Call Display_Exclusions("Inbox_Exclusions", "Inbox", ListInboxExclusions)
    End Sub

    ''' <summary>
    ''' Fills the list from the exclusions table: value, operand and field; the Tag codes the ID
    ''' (item 1) and the operand index (item 2) that the edit and delete buttons read.
    ''' </summary>
    Private Sub Display_Exclusions(ByVal strTableName As String, ByVal strFieldPrefix As String, ByVal ListExclusions As ListView)
        Dim rs As New ADODB.Recordset
        Dim Exclusion_Item As ListViewItem
        ' The stored operand is an index into this array: 0 ">", 1 "<", 2 "<>", 3 "=", 4 "in", 5
        ' "not in". The edit dialogs use the same index for their condition combo.
        Dim strOperands() As String = {">", "<", "<>", "=", "in", "not in"}
        On Error GoTo Errproc
        ' The list is cleared before opening, so it stays empty if the table fails to open.
        ListExclusions.Items.Clear()
        If Open_Records(strTableName, ADODB.CursorLocationEnum.adUseClient, "Display " & strTableName, rs) = 1 Then
            Do While rs.EOF = False
                Exclusion_Item = ListExclusions.Items.Add(Check_For_DBNull_String_With_Value(rs.Fields(strFieldPrefix & "Value").Value))
                ' Unlike value and field, the operand is used raw. A value outside 0 to 5, or a
                ' null, raises an error; Errproc then shows a message and keeps the rows already
                ' added.
                Exclusion_Item.SubItems.Add(strOperands(rs.Fields(strFieldPrefix & "Operand").Value))
                Exclusion_Item.SubItems.Add(Check_For_DBNull_String_With_Value(rs.Fields(strFieldPrefix & "Field").Value))
                ' Builds the coded Tag: a record with ID 17 and operand 2 gives "-:::-17-:::-2".
                ' Its column shows "<>", and item 1 gives "17" and item 2 gives "2".
                Exclusion_Item.Tag = "-:::-" & rs.Fields("ID").Value & "-:::-" & rs.Fields(strFieldPrefix & "Operand").Value
                rs.MoveNext()
            Loop
        End If
Cleanup:
        Call Close_Records(rs)
        Exit Sub
Errproc:
        MsgBox("Error: " & Err.Description & ". on " & strTableName & " display.", , "torvolio Sync")
        Resume Cleanup
    End Sub
End Class
