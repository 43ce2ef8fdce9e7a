' Lists the appointments of one calendar folder, found by the entry and store IDs typed into
' frmMainInterface, in the ListCalendar view. There are two ways to read the items. One is an
' ADODB recordset built by an SQL query over a Redemption MAPI table, which the buttons page
' through 200 rows at a time, load whole, or filter by a date range. The other walks the RDO
' folder's Items collection directly. The recordset acts as a shared cursor, so each page starts
' where the previous display routine left it. The selected row drives the clipboard, delete and
' recipient menu commands, and layout and date range live in registry keys 300 to 309 and 530 to
' 531.
Imports Sync_Twenty_Ten.GlobalVariables
Imports Sync_Twenty_Ten.Outlook_Modules
Imports ADODB
Imports Redemption
Imports Sync_Twenty_Ten.Registry_Routines
Imports Sync_Twenty_Ten.Database_Access_Routines

Public Class frmListOutlookCalendarDetails
    ''' <summary>
    ''' Set whenever a row is selected and cleared to Nothing by the two recordset display routines
    ''' when they rebuild the list; the clipboard commands read their text from it.
    ''' </summary>
    Dim Current_ListItem As ListViewItem
    ''' <summary>
    ''' Loop counter shared by the three display routines as a form field, so its value after a
    ''' display is wherever that loop stopped.
    ''' </summary>
    Dim iCurrentItem As Integer
    ''' <summary>
    ''' Late-bound MAPI table filled by Create_RDO_Mapi_Tables; its Item and ExecSQL members are
    ''' resolved at run time.
    ''' </summary>
    Dim MyMapiTable
    Dim MyCalendarFolder As RDOFolder
    ''' <summary>
    ''' Created as a new, unopened Recordset, so it is not Nothing before the first query; the First
    ''' and date buttons rely on RecordCount failing on a closed recordset to trigger the first
    ''' open.
    ''' </summary>
    Dim MyMapiRecordset As New ADODB.Recordset
    ''' <summary>
    ''' Last column sorted by a header click; it starts at 0, so the first click on column 0 takes
    ''' the toggle branch rather than the new-column branch.
    ''' </summary>
    Dim iListResultsColumn As Integer
    ''' <summary>
    ''' Start index for the subject search, inclusive; Button2 resets it to 0 before each search.
    ''' </summary>
    Dim iCurrentFindLocation As Integer

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Open_Outlook_Calendar_Folder()
    End Sub
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Saves layout so Load can restore it: keys 300 to 305 hold the widths of columns 0 to 5, 306
    ''' to 308 the form's Top, Height and Width, and 309 the width of column 6.
    ''' </summary>
    Private Sub frmListOutlookCalendarDetails_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Call Set_Registry_Data(300, ListCalendar.Columns.Item(0).Width)
        Call Set_Registry_Data(301, ListCalendar.Columns.Item(1).Width)
        Call Set_Registry_Data(302, ListCalendar.Columns.Item(2).Width)
        Call Set_Registry_Data(303, ListCalendar.Columns.Item(3).Width)
        Call Set_Registry_Data(304, ListCalendar.Columns.Item(4).Width)
        Call Set_Registry_Data(305, ListCalendar.Columns.Item(5).Width)
        Call Set_Registry_Data(306, Me.Top)
        Call Set_Registry_Data(307, Me.Height)
        Call Set_Registry_Data(308, Me.Width)
        Call Set_Registry_Data(309, ListCalendar.Columns.Item(6).Width)

    End Sub

    Private Sub frmListOutlookCalendarDetails_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Val turns the stored text into a number and gives 0 for text that does not start with
        ' one, so a missing or unreadable value leaves the designer size in place; for example a
        ' stored "250" sets column 0 to 250 pixels.
        If Val(Get_Application_Registry_Data(300)) <> 0 Then ListCalendar.Columns(0).Width = Val(Get_Application_Registry_Data(300))
        If Val(Get_Application_Registry_Data(301)) <> 0 Then ListCalendar.Columns(1).Width = Val(Get_Application_Registry_Data(301))
        If Val(Get_Application_Registry_Data(302)) <> 0 Then ListCalendar.Columns(2).Width = Val(Get_Application_Registry_Data(302))
        If Val(Get_Application_Registry_Data(303)) <> 0 Then ListCalendar.Columns(3).Width = Val(Get_Application_Registry_Data(303))
        If Val(Get_Application_Registry_Data(304)) <> 0 Then ListCalendar.Columns(4).Width = Val(Get_Application_Registry_Data(304))
        If Val(Get_Application_Registry_Data(305)) <> 0 Then ListCalendar.Columns(5).Width = Val(Get_Application_Registry_Data(305))
        If Val(Get_Application_Registry_Data(306)) <> 0 Then Me.Top = Val(Get_Application_Registry_Data(306))
        If Val(Get_Application_Registry_Data(307)) <> 0 Then Me.Height = Val(Get_Application_Registry_Data(307))
        If Val(Get_Application_Registry_Data(308)) <> 0 Then Me.Width = Val(Get_Application_Registry_Data(308))
        If Val(Get_Application_Registry_Data(309)) <> 0 Then ListCalendar.Columns(6).Width = Val(Get_Application_Registry_Data(309))

        ' Assigning the pickers here raises their ValueChanged handlers, which write keys 530 and
        ' 531 again; with no valid stored date the current time is what gets saved.
        If IsDate(Get_Application_Registry_Data(530)) Then
            dStartDate.Value = Get_Application_Registry_Data(530)
        Else
            dStartDate.Value = Now
        End If

        If IsDate(Get_Application_Registry_Data(531)) Then
            dEndDate.Value = Get_Application_Registry_Data(531)
        Else
            dEndDate.Value = Now
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds MyMapiRecordset from scratch. The old recordset is released and set to Nothing
    ''' first, so any early exit below leaves the field Nothing, which is what the calling buttons
    ''' test after calling this routine.
    ''' </summary>
    Private Sub Open_Outlook_Calendar_Folder()

        If Not MyMapiRecordset Is Nothing Then
            ' Release the Recordset object and set it to nothing.
            Release_Com_Object(MyMapiRecordset)
            MyMapiRecordset = Nothing
        End If

        ' Session settings come straight from the main form's text boxes, and the combo's selected
        ' index is passed through to choose how the session is started.
        If Start_RDO_Session(frmMainInterface.txtOutlookProfile.Text, frmMainInterface.txtUserProfilePassword.Text, frmMainInterface.txtExchangeMailbox.Text, frmMainInterface.txtExchangeServerName.Text, frmMainInterface.txtExchangePassword.Text, frmMainInterface.ComboOutlookOrExchange.SelectedIndex) = False Then
            MsgBox("Failed to start Mapi Interface. Error has been logged into the processing log. Exiting.")
            Exit Sub
        End If

        ' The same combo index picks the kind of MAPI table; on failure the error goes to the
        ' status handler instead of a message box.
        If Create_RDO_Mapi_Tables(frmMainInterface.ComboOutlookOrExchange.SelectedIndex, MyMapiTable) = False Then
            Call PCRM_Status_Handling_Module("Error on creating Mapi Table. ", True, 0)
            Exit Sub
        End If

        Try
            MyCalendarFolder = RDOSession.GetFolderFromID(frmMainInterface.txtAppointment_EntryID.Text, frmMainInterface.txtAppointment_StoreID.Text)

        Catch ex As Exception
            MsgBox("Error retrieving Calendar Folder. Error: " & Err.Description)
            Err.Clear()
            Exit Sub
        End Try

        Try
            ' The table must be bound to the folder's items before ExecSQL, because the query's
            ' "Folder" source is that bound collection. Ordering by Subject is what lets the
            ' display routines spot repeated appointments in neighbouring rows.
            MyMapiTable.Item = MyCalendarFolder.Items

            Dim sSQL As String = "Select BillingInformation, SentOnBehalfOfEMailAddress, SentOnBehalfOfName, CreationTime, LastModificationTime, Subject, Start, End, EntryID from Folder Order By Subject ASC"
            MyMapiRecordset = MyMapiTable.ExecSQL(sSQL)
        Catch ex As Exception
            MsgBox("Error retrieving Mapi Table. Error: " & Err.Description)
            Err.Clear()
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' Opens the session and sets MyCalendarFolder without building a recordset; it is used by the
    ''' RDO listing and the recipients command. On failure MyCalendarFolder keeps whatever it held
    ''' before.
    ''' </summary>
    Private Sub Open_RDO_Outlook_Calendar_Folder()

        If Start_RDO_Session(frmMainInterface.txtOutlookProfile.Text, frmMainInterface.txtUserProfilePassword.Text, frmMainInterface.txtExchangeMailbox.Text, frmMainInterface.txtExchangeServerName.Text, frmMainInterface.txtExchangePassword.Text, frmMainInterface.ComboOutlookOrExchange.SelectedIndex) = False Then
            MsgBox("Failed to start RDO Session. Error has been logged into the processing log. Exiting.")
            Exit Sub
        End If

        Try
            MyCalendarFolder = RDOSession.GetFolderFromID(frmMainInterface.txtAppointment_EntryID.Text, frmMainInterface.txtAppointment_StoreID.Text)

        Catch ex As Exception
            MsgBox("Error retrieving Calendar Folder. Error: " & Err.Description)
            Err.Clear()
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' The comparer is rebuilt for the clicked column every time; the sort direction is carried
    ''' only by ListCalendar.Sorting, so clicking the same header flips between ascending and
    ''' descending.
    ''' </summary>
    Private Sub ListCalendar_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListCalendar.ColumnClick

        '    Determine whether the clicked column is already the column that is being sorted.

        If iListResultsColumn = e.Column Then
            ' Reverse the current sort direction for this column.
            If (ListCalendar.Sorting = SortOrder.Ascending) Then
                ListCalendar.ListViewItemSorter = New MyListComparer.ListViewItemComparer(e.Column)
                ListCalendar.Sorting = SortOrder.Descending
            Else
                ListCalendar.ListViewItemSorter = New MyListComparer.ListViewItemComparer(e.Column)
                ListCalendar.Sorting = SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            ListCalendar.ListViewItemSorter = New MyListComparer.ListViewItemComparer(e.Column)
            iListResultsColumn = e.Column
            ListCalendar.Sorting = SortOrder.Ascending
        End If
    End Sub

    ''' <summary>
    ''' When the selection becomes empty the last selected row stays in Current_ListItem, so the
    ''' copy commands still act on it.
    ''' </summary>
    Private Sub ListCalendar_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListCalendar.SelectedIndexChanged
        If ListCalendar.SelectedItems.Count > 0 Then
            Current_ListItem = ListCalendar.SelectedItems(0)
        End If
    End Sub

    Private Sub CopyLastNameToClipboardToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Column 0 holds the Subject text, as added first by the display routines.
        Clipboard.SetText(Current_ListItem.SubItems(0).Text)
    End Sub


    Private Sub CopyBillinginformationToClipboardToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyBillinginformationToClipboardToolStripMenuItem.Click
        Dim sTempString As String = ""
        Dim iCounter As Integer

        ' Every column is prefixed with ", ", so a row with subject Lunch gives text starting ",
        ' Lunch" followed by the other columns. Nothing is copied until a row has been selected.
        If Current_ListItem Is Nothing Then Exit Sub
        For iCounter = 0 To ListCalendar.Columns.Count - 1
            sTempString = sTempString & ", " & Current_ListItem.SubItems(iCounter).Text
        Next

        Clipboard.SetText(sTempString)
    End Sub

    Private Sub CopyEntryIDToClipboardToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Sub-item 6 holds EntryID in the order the display routines add columns.
        Clipboard.SetText(Current_ListItem.SubItems(6).Text)
    End Sub

    ''' <summary>
    ''' Shows the first page of 200 rows, opening the recordset if needed.
    ''' </summary>
    Private Sub FirstContacts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FirstContacts.Click

        If MyMapiRecordset Is Nothing Then Open_Outlook_Calendar_Folder()

        ' On the first click the recordset exists but is closed, so reading RecordCount raises an
        ' error and the Catch opens it. An open recordset with rows skips the Catch entirely.
        Try

            If MyMapiRecordset.RecordCount = 0 Then
                MsgBox("There are no calendar items.")
                Exit Sub
            End If

        Catch ex As Exception
            Err.Clear()
            Open_Outlook_Calendar_Folder()
        End Try

        ' A failed open leaves the field Nothing, so stop here rather than touch it.
        If MyMapiRecordset Is Nothing Then Exit Sub

        If MyMapiRecordset.RecordCount = 0 Then
            MsgBox("There are no calendar items.")
            Exit Sub
        End If

        ' Rewind the shared cursor, because Display_Next_200_Items reads from the current
        ' position.
        If Not MyMapiRecordset.BOF Then MyMapiRecordset.MoveFirst()

        Call Display_Next_200_Items(200)
    End Sub
    ''' <summary>
    ''' Rebuilds the list from the recordset's current row. Each row gets Subject as its text and
    ''' eight sub-items in the order Start, End, BillingInformation, CreationTime,
    ''' LastModificationTime, EntryID, SentOnBehalfOfEMailAddress, SentOnBehalfOfName, which the
    ''' clipboard, delete and recipient commands index into.
    ''' </summary>
    Private Sub Display_Next_200_Items(ByVal iNumberOfItems As Integer)

        Dim sTempStartDate As Date
        Dim sTempEndDate As Date
        Dim sSubject As String = ""
        Dim ListEntry As ListViewItem
        ListCalendar.Items.Clear()
        Current_ListItem = Nothing
        ' Any error shows a message and jumps to Block_Exit, so the rows added before the error
        ' stay and the count still updates.
        On Error GoTo Block_Err

        ' Caps the loop at the recordset size, e.g. a request for 200 against 150 records reads
        ' 150.
        If iNumberOfItems > MyMapiRecordset.RecordCount Then iNumberOfItems = MyMapiRecordset.RecordCount

        ' A request for 200 reads up to 200 rows. Reading starts at the
        ' recordset's current position and leaves it after the last row read; EOF ends the loop
        ' early on the last page.
        For iCurrentItem = 0 To iNumberOfItems - 1
            If MyMapiRecordset.EOF Then Exit For

            ListEntry = ListCalendar.Items.Add(Check_For_DBNull_String_With_Value(MyMapiRecordset.Fields("Subject").Value))
            ListEntry.SubItems.Add(Check_For_DBNull_String_With_Value(MyMapiRecordset.Fields("Start").Value))
            ListEntry.SubItems.Add(Check_For_DBNull_String_With_Value(MyMapiRecordset.Fields("End").Value))
            ListEntry.SubItems.Add(Check_For_DBNull_String_With_Value(MyMapiRecordset.Fields("BillingInformation").Value))
            ListEntry.SubItems.Add(Check_For_DBNull_String_With_Value(MyMapiRecordset.Fields("CreationTime").Value))
            ListEntry.SubItems.Add(Check_For_DBNull_String_With_Value(MyMapiRecordset.Fields("LastModificationTime").Value))
            ListEntry.SubItems.Add(Check_For_DBNull_String_With_Value(MyMapiRecordset.Fields("EntryID").Value))
            ListEntry.SubItems.Add(Check_For_DBNull_String_With_Value(MyMapiRecordset.Fields("SentOnBehalfOfEMailAddress").Value))
            ListEntry.SubItems.Add(Check_For_DBNull_String_With_Value(MyMapiRecordset.Fields("SentOnBehalfOfName").Value))
            ' A row is drawn bold when its subject, start and end equal the previous row's. With
            ' rows sorted by subject, a second "Lunch" from 12:00 to 13:00 right after the first
            ' one is bolded. The first row compares against an empty subject and the default Date.
            If ListEntry.Text = sSubject And MyMapiRecordset.Fields("Start").Value = sTempStartDate And MyMapiRecordset.Fields("End").Value = sTempEndDate Then
                ListEntry.Font = New Font(Me.Font, FontStyle.Bold)
            End If
            ' These hold the values of the row just added, for the bold test on the next row.
            sSubject = Check_For_DBNull_String_With_Value(MyMapiRecordset.Fields("Subject").Value)
            sTempStartDate = Check_For_DBNull_String_With_Value(MyMapiRecordset.Fields("Start").Value)
            sTempEndDate = Check_For_DBNull_String_With_Value(MyMapiRecordset.Fields("End").Value)
            MyMapiRecordset.MoveNext()
        Next
Block_Exit:
        ' Counts the rows now in the list, i.e. the page, not the whole recordset: with 1000
        ' records a full page shows "Total Activities: 200".
        ToolStripStatusLabel1.Text = "Total Activities: " & ListCalendar.Items.Count
        Exit Sub

Block_Err:
        MsgBox("Error on Display Next 200 Items: error: " & Err.Description)
        Resume Block_Exit
    End Sub
    ''' <summary>
    ''' Scans from the cursor's current position to the end, adding only items inside the picker
    ''' range, and uses the same columns and bold rule as the paged display. It leaves the cursor at
    ''' the end of the recordset, where a following Next click starts.
    ''' </summary>
    Private Sub Display_By_Date()

        Dim sTempStartDate As Date
        Dim sTempEndDate As Date
        Dim sSubject As String = ""
        Dim ListEntry As ListViewItem
        Dim iNumberOfItems As Integer
        ListCalendar.Items.Clear()
        Current_ListItem = Nothing
        On Error GoTo Block_Err

        ' The loop bound comes from RecordCount, but the EOF test inside is what ends the scan.
        iNumberOfItems = MyMapiRecordset.RecordCount

        For iCurrentItem = 0 To iNumberOfItems
            If MyMapiRecordset.EOF Then Exit For
            ' The pickers keep a time of day as well as the date. Both dates are compared by whole
            ' day, so an item starting or ending at any time on those dates is kept.
            If MyMapiRecordset.Fields("Start").Value >= dStartDate.Value.Date And MyMapiRecordset.Fields("End").Value < dEndDate.Value.Date.AddDays(1) Then
                ListEntry = ListCalendar.Items.Add(Check_For_DBNull_String_With_Value(MyMapiRecordset.Fields("Subject").Value))
                ListEntry.SubItems.Add(Check_For_DBNull_String_With_Value(MyMapiRecordset.Fields("Start").Value))
                ListEntry.SubItems.Add(Check_For_DBNull_String_With_Value(MyMapiRecordset.Fields("End").Value))
                ListEntry.SubItems.Add(Check_For_DBNull_String_With_Value(MyMapiRecordset.Fields("BillingInformation").Value))
                ListEntry.SubItems.Add(Check_For_DBNull_String_With_Value(MyMapiRecordset.Fields("CreationTime").Value))
                ListEntry.SubItems.Add(Check_For_DBNull_String_With_Value(MyMapiRecordset.Fields("LastModificationTime").Value))
                ListEntry.SubItems.Add(Check_For_DBNull_String_With_Value(MyMapiRecordset.Fields("EntryID").Value))
                ListEntry.SubItems.Add(Check_For_DBNull_String_With_Value(MyMapiRecordset.Fields("SentOnBehalfOfEMailAddress").Value))
                ListEntry.SubItems.Add(Check_For_DBNull_String_With_Value(MyMapiRecordset.Fields("SentOnBehalfOfName").Value))
                If ListEntry.Text = sSubject And MyMapiRecordset.Fields("Start").Value = sTempStartDate And MyMapiRecordset.Fields("End").Value = sTempEndDate Then
                    ListEntry.Font = New Font(Me.Font, FontStyle.Bold)
                End If
                sSubject = Check_For_DBNull_String_With_Value(MyMapiRecordset.Fields("Subject").Value)
                sTempStartDate = Check_For_DBNull_String_With_Value(MyMapiRecordset.Fields("Start").Value)
                sTempEndDate = Check_For_DBNull_String_With_Value(MyMapiRecordset.Fields("End").Value)
            End If
            MyMapiRecordset.MoveNext()
        Next
Block_Exit:
        ToolStripStatusLabel1.Text = "Total Activities: " & ListCalendar.Items.Count
        Exit Sub

Block_Err:
        MsgBox("Error on Display Next 200 Items: error: " & Err.Description)
        Resume Block_Exit
    End Sub

    ''' <summary>
    ''' Lists the first items of the RDO folder directly, with no cursor, so each call shows the
    ''' same leading items. Redemption collections are 1-based, hence the loop from 1.
    ''' Current_ListItem is not cleared here.
    ''' </summary>
    Private Sub Display_Next_200_RDO_Items(ByVal iNumberOfItems As Integer)

        Dim sTempStartDate As Date
        Dim sTempEndDate As Date
        Dim sSubject As String = ""
        Dim ListEntry As ListViewItem
        ListCalendar.Items.Clear()
        On Error GoTo Block_Err

        ' Caps the request at the folder's item count, e.g. 200 against 37 items lists 37.
        If iNumberOfItems > MyCalendarFolder.Items.Count Then iNumberOfItems = MyCalendarFolder.Items.Count

        For iCurrentItem = 1 To iNumberOfItems

            ListEntry = ListCalendar.Items.Add(Check_For_Null_String(MyCalendarFolder.Items.Item(iCurrentItem).Subject))
            ListEntry.SubItems.Add(Check_For_Null_String(MyCalendarFolder.Items(iCurrentItem).Start))
            ListEntry.SubItems.Add(Check_For_Null_String(MyCalendarFolder.Items(iCurrentItem).End))
            ListEntry.SubItems.Add(Check_For_Null_String(MyCalendarFolder.Items(iCurrentItem).BillingInformation))
            ListEntry.SubItems.Add(Check_For_Null_String(MyCalendarFolder.Items(iCurrentItem).CreationTime))
            ListEntry.SubItems.Add(Check_For_Null_String(MyCalendarFolder.Items(iCurrentItem).LastModificationTime))
            ListEntry.SubItems.Add(Check_For_Null_String(MyCalendarFolder.Items(iCurrentItem).EntryID))
            ListEntry.SubItems.Add(Check_For_Null_String(MyCalendarFolder.Items(iCurrentItem).SentOnBehalfOfEmailAddress))
            ListEntry.SubItems.Add(Check_For_Null_String(MyCalendarFolder.Items(iCurrentItem).SentOnBehalfOfName))
            ' Same bold rule as the recordset path, comparing against the previous item in folder
            ' order.
            If ListEntry.Text = sSubject And MyCalendarFolder.Items(iCurrentItem).Start = sTempStartDate And MyCalendarFolder.Items(iCurrentItem).End = sTempEndDate Then
                ListEntry.Font = New Font(Me.Font, FontStyle.Bold)
            End If
            sSubject = Check_For_Null_String(MyCalendarFolder.Items(iCurrentItem).Subject)
            sTempStartDate = Check_For_Null_String(MyCalendarFolder.Items(iCurrentItem).Start)
            sTempEndDate = Check_For_Null_String(MyCalendarFolder.Items(iCurrentItem).End)
        Next
Block_Exit:
        ToolStripStatusLabel1.Text = "Total Activities: " & ListCalendar.Items.Count
        Exit Sub

Block_Err:
        MsgBox("Error on display next 200 RDO items. Error: " & Err.Description)
        Resume Block_Exit

    End Sub

    Private Sub CopyChangeKeyToClipboardToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Sub-item 7 holds SentOnBehalfOfEMailAddress in the column order the display routines
        ' use.
        Clipboard.SetText(Current_ListItem.SubItems(7).Text)
    End Sub

    Private Sub AllContacts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllContacts.Click

        ' Reopens when the field is Nothing or the recordset is closed, which avoids relying on an
        ' error the way the First button does.
        If MyMapiRecordset Is Nothing OrElse MyMapiRecordset.State = ADODB.ObjectStateEnum.adStateClosed Then Open_Outlook_Calendar_Folder()
        If MyMapiRecordset Is Nothing Then Exit Sub

        If Not MyMapiRecordset.BOF Then MyMapiRecordset.MoveFirst()

        ' Dropping the column comparer lets the rows keep the recordset's subject order instead of
        ' the last header sort.
        ListCalendar.ListViewItemSorter = Nothing

        ' Passing RecordCount as the page size loads every record in one pass.
        Call Display_Next_200_Items(MyMapiRecordset.RecordCount)

    End Sub

    Private Sub NextContacts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextContacts.Click

        ' Continues from where the previous page left the shared cursor, without rewinding; it
        ' needs a recordset already opened by First or All.
        Call Display_Next_200_Items(200)

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        ' Starting at 0 searches from the top of the list each time.
        iCurrentFindLocation = 0
        Call Find_Next_Item()

    End Sub
    Private Sub Find_Next_Item()

        Dim sTempString As String
        Dim iCounter As Integer
        Dim sCaseString As String ' lets us switch to upper case
        ' Any error simply ends the search with no message.
        On Error GoTo Block_Err

        sCaseString = UCase(txtFindString.Text)

        ' Only the Subject column is searched, without regard to case. The first match is selected
        ' and stored in iCurrentFindLocation. An empty search text matches every row.
        For iCounter = iCurrentFindLocation To ListCalendar.Items.Count - 1
            sTempString = UCase(ListCalendar.Items(iCounter).Text)
            If sTempString.IndexOf(sCaseString) > -1 Then
                iCurrentFindLocation = iCounter
                ListCalendar.Items(iCounter).EnsureVisible()
                ' Selecting the row raises SelectedIndexChanged, which also updates
                ' Current_ListItem.
                ListCalendar.Items(iCounter).Selected = True
                Exit For
            End If
        Next

Block_Exit:
        Exit Sub

Block_Err:
        Resume Block_Exit
    End Sub

    Private Sub StatusStrip1_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles StatusStrip1.ItemClicked

    End Sub

    ''' <summary>
    ''' Deletes the selected appointment in the store by its EntryID, then deletes matching rows
    ''' from the database table named in the main form's calendar database box. The list row itself
    ''' stays until the list is reloaded.
    ''' </summary>
    Private Sub DeleteThisItemInOutlookToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteThisItemInOutlookToolStripMenuItem.Click
        Dim MyItem As ListViewItem
        Dim MyEntryID As String
        Dim sSQL As String
        Dim MyRecordset As ADODB.Recordset

        If ListCalendar.SelectedItems.Count = 0 Then Exit Sub

        MyItem = ListCalendar.SelectedItems(0)

        If Start_RDO_Session(frmMainInterface.txtOutlookProfile.Text, frmMainInterface.txtUserProfilePassword.Text, frmMainInterface.txtExchangeMailbox.Text, frmMainInterface.txtExchangeServerName.Text, frmMainInterface.txtExchangePassword.Text, frmMainInterface.ComboOutlookOrExchange.SelectedIndex) = False Then
            MsgBox("Failed to start Mapi/Outlook Interface. Error has been logged into the processing log. Exiting.")
            Exit Sub
        End If

        Try
            MyCalendarFolder = RDOSession.GetFolderFromID(frmMainInterface.txtAppointment_EntryID.Text, frmMainInterface.txtAppointment_StoreID.Text)

        Catch ex As Exception
            MsgBox("Error retrieving Calendar Folder. Error: " & Err.Description)
            Err.Clear()
            Exit Sub
        End Try
        Try
            Dim AppointmentItem As RDOAppointmentItem = Nothing

            ' Sub-item 6 holds EntryID, as added by the display routines.
            MyEntryID = MyItem.SubItems(6).Text

            AppointmentItem = RDOSession.GetMessageFromID(MyEntryID)

            If AppointmentItem Is Nothing Then
                MsgBox("Calendar item failed to be retrieved. Error: " & Err.Description)
                Exit Sub
            Else
                AppointmentItem.Delete()
                MyRecordset = New ADODB.Recordset

                ' Single quotes in the EntryID are doubled so the SQL literal stays intact: an ID
                ' ab'c becomes 'ab''c'.
                sSQL = "Delete * from " & frmMainInterface.txtCalendarDatabaseName.Text & " Where ((Outlook_EntryID) = '" & Replace(MyEntryID, "'", "''") & "');"
                Call Act_On_Records(sSQL, "Delete from Outlook Cal List", MyRecordset)
                MyRecordset = Nothing
            End If
        Catch ex As Exception
            MsgBox("Error deleting item. Error: " & Err.Description)
            Err.Clear()
            Exit Sub
        End Try


    End Sub

    ''' <summary>
    ''' Opens or refreshes the recordset without displaying it.
    ''' </summary>
    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Call Open_Outlook_Calendar_Folder()

    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Call Open_RDO_Outlook_Calendar_Folder()
    End Sub

    ''' <summary>
    ''' Opens the folder only on first use, stops when it has no items, then lists up to 200 items
    ''' through RDO.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        If MyCalendarFolder Is Nothing Then Call Open_RDO_Outlook_Calendar_Folder()

        If MyCalendarFolder.Items.Count = 0 Then
            MsgBox("There are no Calendar Items.")
            Exit Sub
        End If

        Call Display_Next_200_RDO_Items(200)
    End Sub

    ''' <summary>
    ''' Opens a new recipients window each time, filled with the name and address of every recipient
    ''' of the selected appointment, which is fetched by the EntryID in sub-item 6. The session and
    ''' folder are reopened first so RDOSession is ready.
    ''' </summary>
    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click

        Dim frmRecipients As frmListOutlookCalendarRecipients
        Dim sEntryID As String
        Dim MyMessageItem As RDOAppointmentItem
        Dim MyRecipients As RDORecipients
        Dim iCounter As Integer
        Dim item As ListViewItem

        If ListCalendar.SelectedItems.Count = 0 Then Exit Sub

        frmRecipients = New frmListOutlookCalendarRecipients

        Call Open_RDO_Outlook_Calendar_Folder()

        sEntryID = ListCalendar.SelectedItems(0).SubItems(6).Text
        MyMessageItem = RDOSession.GetMessageFromID(sEntryID)

        MyRecipients = MyMessageItem.Recipients

        ' Recipients are 1-based, so the loop runs from 1 to Count.
        For iCounter = 1 To MyRecipients.Count
            item = frmRecipients.ListView1.Items.Add(MyRecipients.Item(iCounter).Name)
            item.SubItems.Add(MyRecipients.Item(iCounter).Address)
        Next

        ' Show is modeless, so several recipient windows can be open at once.
        frmRecipients.Show()

    End Sub

    ''' <summary>
    ''' Prepares the recordset the same way as the First button, including opening it through the
    ''' Catch on first use, then applies the date filter.
    ''' </summary>
    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click

        If MyMapiRecordset Is Nothing Then Open_Outlook_Calendar_Folder()

        Try

            If MyMapiRecordset.RecordCount = 0 Then
                MsgBox("There are no calendar items.")
                Exit Sub
            End If

        Catch ex As Exception
            Err.Clear()
            Open_Outlook_Calendar_Folder()
        End Try

        If MyMapiRecordset Is Nothing Then Exit Sub

        If MyMapiRecordset.RecordCount = 0 Then
            MsgBox("There are no calendar items.")
            Exit Sub
        End If

        ' Rewind so Display_By_Date scans from the first record.
        If Not MyMapiRecordset.BOF Then MyMapiRecordset.MoveFirst()

        Call Display_By_Date()


    End Sub

    Private Sub dStartDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dStartDate.ValueChanged
        ' Each change is stored right away under key 530, which Load reads back.
        Call Set_Registry_Data(530, dStartDate.Value)
    End Sub

    Private Sub dEndDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dEndDate.ValueChanged
        ' Each change is stored right away under key 531, which Load reads back.
        Call Set_Registry_Data(531, dEndDate.Value)
    End Sub
End Class
