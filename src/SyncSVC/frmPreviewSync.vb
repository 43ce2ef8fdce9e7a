''' <summary>
''' Lets the user review pending synchronization records in a list view, prune them, and then run
''' them for one user. iUserIndex selects that user's settings, and each list item's Tag indexes
''' GlobalVariables.Records_To_Be_Deleted, which supplies the type and IDs handed to
''' Synchronize_Item. DeleteItems_Click first mounts the Outlook folders and opens the index
''' databases. It then synchronizes contact additions first and every other record second, removes
''' each processed item from the list, and records the conversion date unless a stop was requested.
''' Cancel, a completed run and the error path all report their outcome through
''' ConversionRoutine.bolProcessedInteractiveSync, and column widths persist in registry slots 20 to
''' 23 between openings.
''' </summary>
Public Class frmPreviewSync

    ''' <summary>
    ''' Index into GlobalVariables.User_Database_Settings for the user being synchronized; it must
    ''' be set before DeleteItems_Click runs, since every settings lookup, folder mount and
    ''' Synchronize_Item call there uses it.
    ''' </summary>
    Public iUserIndex As Integer
    ''' <summary>
    ''' Column most recently clicked for sorting; it starts at 0, so a first click on column 0 keeps
    ''' the current sort order instead of resetting it to ascending.
    ''' </summary>
    Dim sortColumn As Integer


    ''' <summary>
    ''' Refreshes the count label; the same refresh runs on Activated, ControlAdded and GotFocus.
    ''' </summary>
    Private Sub ListItemsToBeDeleted_Click(sender As Object, e As EventArgs) Handles ListItemsToBeDeleted.Click
        txtListCount.Text = "Total Items: " & CStr(ListItemsToBeDeleted.Items.Count)
    End Sub

    Private Sub ListItemsToBeDeleted_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles ListItemsToBeDeleted.ColumnClick
        ' Determine whether the column is the same as the last column clicked.
        If e.Column <> sortColumn Then
            ' Set the sort column to the new column.
            sortColumn = e.Column
            ' Set the sort order to ascending by default.
            ListItemsToBeDeleted.Sorting = SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        ListItemsToBeDeleted.Sort()


        ' Assigning ListViewItemSorter makes the ListView sort again, now with a comparer built
        ' from the clicked column index.
        ListItemsToBeDeleted.ListViewItemSorter = New ListSorter.ListViewItemComparer(CInt(e.Column))
    End Sub
    Private Sub CancelDelete_Click(sender As Object, e As EventArgs) Handles CancelDelete.Click

        ' Closing through Cancel leaves the flag False, the same value the error path sets; only a
        ' DeleteItems_Click run that reaches the end sets it True.
        ConversionRoutine.bolProcessedInteractiveSync = False
        Me.Close()

    End Sub

    ''' <summary>
    ''' Runs every item still listed after a Yes answer; No or Cancel returns before anything is
    ''' mounted or changed.
    ''' </summary>
    Private Sub DeleteItems_Click(sender As Object, e As EventArgs) Handles DeleteItems.Click

        Dim iStatus As Integer
        Dim i As Integer

        Dim itmTemp As ListViewItem

        Dim strSource_Array(1) As Guid

        ' Any runtime error from here on is reported and ends the run, so the remaining items
        ' are skipped and stay listed.
        On Error GoTo Stop_Processing_This_Item
        iStatus = MsgBox("Do you want to Synchronize all the listed items?", vbYesNoCancel)

        If iStatus = vbNo Or iStatus = vbCancel Then
            Exit Sub
        End If


        ' The shared status form is created only when none exists yet, then raised above other
        ' windows so the progress messages stay visible.
        If frmStatusFormDisplay Is Nothing Then
            frmStatusFormDisplay = New frmStatusBar
        End If

        frmStatusFormDisplay.BringToFront()

        Dim bolMountContactFolder As Boolean
        Dim bolMountCalendarFolder As Boolean
        Dim bolMountTasksFolder As Boolean


        Dim ConverstionDate As String
        ConverstionDate = "9991010"


        'Mount the Outlook Contact Database
        PCRM_Status_Handling_Module("Mounting User " & GlobalVariables.User_Database_Settings(iUserIndex).strACTUsername & " Outlook Contact database.")
        ' Contacts are mounted only when the filter type is neither ConvertOnlyCalendarAndTodos
        ' nor PrivateCalendarFolderSync; the flag ends True only if both the folder mount and the
        ' contact index open succeed.
        If Not (GlobalVariables.User_Database_Settings(iUserIndex).iFilteringType = GlobalVariables.ContactFilterType.ConvertOnlyCalendarAndTodos) And Not (GlobalVariables.User_Database_Settings(iUserIndex).iFilteringType = GlobalVariables.ContactFilterType.PrivateCalendarFolderSync) Then

            'Mount the Outlook contact folder.
            If Not Database_Access_Routines.Mount_Outlook_Contact_Folder(iUserIndex) Then
                'There was an error mounting the folder.
                PCRM_Status_Handling_Module("Contacts Folder is not set or is missing. Skipping contacts sync for ACT! User: " & GlobalVariables.User_Database_Settings(iUserIndex).strACTUsername & ". Skipping Contact Additions.")
                bolMountContactFolder = False
            Else

                'Check to see if we need to open the contact index database.
                If Not (Database_Access_Routines.Open_Contact_Index(iUserIndex)) Then
                    PCRM_Status_Handling_Module("Contacts Folder is not set or is missing. Skipping contacts sync user: " & GlobalVariables.User_Database_Settings(iUserIndex).strContacts_Index_Database & ". Reselect the contact folder.")
                    bolMountContactFolder = False
                Else
                bolMountContactFolder = True
                End If
            End If

        Else
            bolMountContactFolder = False
        End If


        ' Calendar and tasks follow the same pattern: the index database is opened first and the
        ' Outlook folder is mounted only if that succeeds, while a failure at either step logs a
        ' message and clears the flag without ending the run.
        If Not (Open_Activity_Synchronization_Database(GlobalVariables.User_Database_Settings(iUserIndex).strCalendar_Index_Database, "4")) Then

            PCRM_Status_Handling_Module("Failed at CLK-001, Failed to open Calendar Synchronization Database for User: " & GlobalVariables.User_Database_Settings(iUserIndex).strACTUsername & ". Skipping Calendar Conversion.")
            bolMountCalendarFolder = False

        Else

            'Mount the Outlook calendar folder.
            If Not Database_Access_Routines.Mount_Outlook_Calendar_Folder(iUserIndex) Then
                'There was an error mounting the folder.
                PCRM_Status_Handling_Module("Failed to mount calendar folder. Calendar conversion disabled for user " & GlobalVariables.User_Database_Settings(iUserIndex).strACTUsername & ".")
                bolMountCalendarFolder = False
            Else
                bolMountCalendarFolder = True
            End If

        End If


        'Open the tasks synchronization database.
        If Not (Open_Tasks_Synchronization_Database(GlobalVariables.User_Database_Settings(iUserIndex).strTasks_Index_Database, "5")) Then

            PCRM_Status_Handling_Module("Failed to open Tasks Synchronization Database for User: " & GlobalVariables.User_Database_Settings(iUserIndex).strACTUsername & ". Skipping Tasks Conversion.")
            bolMountTasksFolder = False

        Else

            'Mount the Outlook tasks folder.
            If Not Database_Access_Routines.Mount_Outlook_Task_Folder(iUserIndex) Then
                'There was an error mounting the folder.
                PCRM_Status_Handling_Module("Failed to mount tasks folder. Todo/Tasks conversion disabled for user " & GlobalVariables.User_Database_Settings(iUserIndex).strACTUsername & ".")
                bolMountTasksFolder = False
            Else
                bolMountTasksFolder = True
            End If

        End If

        PCRM_Status_Handling_Module("Now go through the items to synchronize.")

        'Go through the items that need to be added.
        Dim iItemCount As Integer
        iItemCount = ListItemsToBeDeleted.Items.Count

        'Do the synchronization.

        PCRM_Status_Handling_Module("Synchronizing Contacts to be Added.")

        ' Walking from the last index down to 0 means removing the current item never shifts the
        ' indices still to be visited. This first pass handles only ACTContact_ADD records, so
        ' contact additions finish before any other record is synchronized.
        For i = iItemCount - 1 To 0 Step -1

            itmTemp = ListItemsToBeDeleted.Items(i)
            itmTemp.EnsureVisible()
            ' DoEvents lets the form repaint and handle input while the loop runs.
            System.Windows.Forms.Application.DoEvents()

            ' Progress is logged at every index divisible by 5; with 12 items that is i = 10, 5
            ' and 0, shown as Item 10/12, Item 5/12 and Item 0/12.
            If i Mod 5 = 0 Then
                PCRM_Status_Handling_Module("Item " & CStr(i) & "/" & CStr(iItemCount))
            End If

                'Synchronize the ACT! contacts that are in ADD mode first.
                If GlobalVariables.Records_To_Be_Deleted(itmTemp.Tag).iACTType = GlobalVariables.ItemsToAddOrDelete.ACTContact_ADD Then
                    ' Contact additions pass Nothing as the last argument, whereas the second pass
                    ' sends the record's OtherParameters.
                    Synchronize_Item(CInt(Records_To_Be_Deleted(itmTemp.Tag).iACTType), Records_To_Be_Deleted(itmTemp.Tag).strACTID,
                                  Records_To_Be_Deleted(itmTemp.Tag).strOutlookEntryID, iUserIndex, Nothing)
                    itmTemp.EnsureVisible()
                    System.Windows.Forms.Application.DoEvents()

                    'Remove this item from the synchronization list.
                    ListItemsToBeDeleted.Items.Remove(itmTemp)


                    'Update the counts.
                    txtListCount.Text = CStr(ListItemsToBeDeleted.Items.Count)
                    ' A stop request here skips the second pass entirely and jumps to the
                    ' conversion-date step, which checks the stop again.
                    If Stop_Processing_This_User() Then
                        GoTo Finish_Synchronization
                    End If

                End If
        Next


        'Now go through all other items.
        PCRM_Status_Handling_Module("Synchronizing All Other Items.")
        ' The count is read again because the first pass removed the contact additions, so only
        ' the remaining records are walked.
        iItemCount = ListItemsToBeDeleted.Items.Count
        For i = iItemCount - 1 To 0 Step -1
            itmTemp = ListItemsToBeDeleted.Items(i)
            If Not GlobalVariables.Records_To_Be_Deleted(itmTemp.Tag).iACTType = GlobalVariables.ItemsToAddOrDelete.ACTContact_ADD Then
                Synchronize_Item(CInt(Records_To_Be_Deleted(itmTemp.Tag).iACTType),
                                 Records_To_Be_Deleted(itmTemp.Tag).strACTID,
                                 Records_To_Be_Deleted(itmTemp.Tag).strOutlookEntryID,
                                 iUserIndex, CStr(Records_To_Be_Deleted(itmTemp.Tag).OtherParameters))
                ListItemsToBeDeleted.Items.Remove(itmTemp)
            End If

            ' The stop check and the count refresh happen only at indices divisible by 5, so items
            ' keep being synchronized after a stop request until the next such index is reached.
            If i Mod 5 = 0 Then
                PCRM_Status_Handling_Module("Item " & CStr(i) & "/" & CStr(iItemCount))
                itmTemp.EnsureVisible()
                System.Windows.Forms.Application.DoEvents()
                System.Windows.Forms.Application.DoEvents()
                'Update the counts.
                txtListCount.Text = CStr(ListItemsToBeDeleted.Items.Count)
                If Stop_Processing_This_User() Then
                    Exit For
                End If
            End If
        Next

' Reached either by the GoTo from the first pass or by falling through after the second; the
' conversion date is recorded only when no stop is pending.
Finish_Synchronization:
        'Record the conversion date unless processing was stopped.
        If Not Stop_Processing_This_User() Then
            Select Case GlobalVariables.User_Database_Settings(iUserIndex).iFilteringType
                Case GlobalVariables.ContactFilterType.ConvertOnlyCalendarAndTodos

                    If GlobalVariables.User_Database_Settings(iUserIndex).bolCalendarActivitiesEnabled Or GlobalVariables.User_Database_Settings(iUserIndex).bolTodosActivitiesEnabled Then
                        ConversionRoutine.Update_Conversion_Date_And_Counter_For_User( _
                                                                iUserIndex, _
                                                                GlobalVariables.User_Database_Settings(iUserIndex).Sync_Settings.dIntelligent_Updater_Calendar_Sync_Begin, 0, GlobalVariables.Which_Intelligent_Updater_Field_To_Update.Calendar)
                    End If

                Case Else
                    'Update files for all.
                    ConversionRoutine.Update_Conversion_Date_And_Counter_For_User(iUserIndex, GlobalVariables.User_Database_Settings(iUserIndex).Sync_Settings.dIntelligent_Updater_Contacts_Sync_Begin, 0, GlobalVariables.Which_Intelligent_Updater_Field_To_Update.All)

            End Select

        End If

        ' Set even when the loops ended early through a stop.
        ConversionRoutine.bolProcessedInteractiveSync = True

        ' From here on errors are ignored, so a failure while closing does not reach the error
        ' handler and reset the True flag set above.
        On Error Resume Next

        Me.Close()

        Exit Sub

' Entered on any runtime error after the handler is enabled; it logs Err.Description, clears the
' flag and returns without closing, so the form stays open.
Stop_Processing_This_Item:
        PCRM_Status_Handling_Module("Synchronization stopped by an error: " & Err.Description)
        ConversionRoutine.bolProcessedInteractiveSync = False
        Exit Sub

    End Sub


    Private Sub frmPreviewSync_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        txtListCount.Text = "Total Items: " & CStr(ListItemsToBeDeleted.Items.Count)
    End Sub

    Private Sub frmPreviewSync_ControlAdded(sender As Object, e As ControlEventArgs) Handles Me.ControlAdded
        txtListCount.Text = "Total Items: " & CStr(ListItemsToBeDeleted.Items.Count)
    End Sub

    ''' <summary>
    ''' Each column width goes to its own registry slot, 20 for column 0 through 23 for column 3,
    ''' matching the slots read back on Load.
    ''' </summary>
    Private Sub frmPreviewSync_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        'Save to the system registry the size of each of the columns in the listing
        Set_Registry_Data(20, ListItemsToBeDeleted.Columns(0).Width.ToString)
        Set_Registry_Data(21, ListItemsToBeDeleted.Columns(1).Width.ToString)
        Set_Registry_Data(22, ListItemsToBeDeleted.Columns(2).Width.ToString)
        Set_Registry_Data(23, ListItemsToBeDeleted.Columns(3).Width.ToString)
    End Sub

    Private Sub frmPreviewSync_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus
        txtListCount.Text = "Total Items: " & CStr(ListItemsToBeDeleted.Items.Count)
    End Sub

    ''' <summary>
    ''' A stored width is applied only when Val reads it as greater than zero, so non-numeric text
    ''' or a zero value leaves the designer width in place.
    ''' </summary>
    Private Sub frmPreviewSync_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'Retrieve the last size of each of the saved columns from the system registry.
        If Val(Get_Application_Registry_Data(20)) > 0 Then
            ListItemsToBeDeleted.Columns(0).Width = Val(Get_Application_Registry_Data(20))
        End If

        If Val(Get_Application_Registry_Data(21)) > 0 Then
            ListItemsToBeDeleted.Columns(1).Width = Val(Get_Application_Registry_Data(21))
        End If

        If Val(Get_Application_Registry_Data(22)) > 0 Then
            ListItemsToBeDeleted.Columns(2).Width = Val(Get_Application_Registry_Data(22))
        End If

        If Val(Get_Application_Registry_Data(23)) > 0 Then
            ListItemsToBeDeleted.Columns(3).Width = Val(Get_Application_Registry_Data(23))
        End If
    End Sub

    ''' <summary>
    ''' Shows the Tag of the first selected item, which is the key used into Records_To_Be_Deleted.
    ''' </summary>
    Private Sub ListItemsToBeDeleted_DoubleClick(sender As Object, e As EventArgs) Handles ListItemsToBeDeleted.DoubleClick
        If ListItemsToBeDeleted.SelectedItems.Count > 0 Then
            MsgBox("Current Item Tag: " & ListItemsToBeDeleted.SelectedItems.Item(0).Tag)
        End If
    End Sub

    ''' <summary>
    ''' Items removed here are left out of the synchronization, because DeleteItems_Click works only
    ''' on what is still in the list; any other key, or a No answer, changes nothing.
    ''' </summary>
    Private Sub ListItemsToBeDeleted_KeyUp(sender As Object, e As KeyEventArgs) Handles ListItemsToBeDeleted.KeyUp

        Dim selected As ListViewItem
        Dim iStatus As Integer

        'Check to see if the user pressed the delete button.
        If e.KeyValue = Keys.Delete Then
            'Ask user if the items should be removed from the synchronization actions.
            iStatus = MsgBox("Do you want to remove the selected items from the synchronization actions?", vbYesNo)

            If iStatus = vbYes Then
                For Each selected In ListItemsToBeDeleted.SelectedItems
                    ListItemsToBeDeleted.Items.Remove(selected)
                Next
            Else
            End If

        Else
        End If
    End Sub

    Private Sub ListItemsToBeDeleted_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListItemsToBeDeleted.SelectedIndexChanged

    End Sub
End Class
