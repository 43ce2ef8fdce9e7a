''' <summary>
''' Lists contacts from an Outlook or Exchange contacts folder, opened through a Redemption RDO
''' session, in the ListContacts view, with one row per contact and one cell per column header. The
''' column headers double as field names: each load handler passes the header text to
''' Get_Outlook_Contact_Field_Value, so a field added from ListOutlookFields appears in the next
''' load. Four handlers share the same row-building loop: all items, items matching a field filter,
''' a first page, and following pages. FirstContacts must run before NextContacts because
''' txtCurrentCount holds the paging position. Connection settings and folder IDs come from
''' frmMainInterface, and window geometry and the first four column widths pass through the registry
''' between FormClosing and Load.
''' </summary>
Public Class frmListOutlookContacts
    ''' <summary>
    ''' Index of the column last clicked for sorting, starting at the first column;
    ''' ListContacts_ColumnClick compares against it to reset the order to ascending when a
    ''' different column is chosen.
    ''' </summary>
    Dim sortColumn As Integer = 0
    ''' <summary>
    ''' Loads every item of the contacts folder into ListContacts, walking the collection by index,
    ''' then clears the filter box and sorts the rows.
    ''' </summary>
    Private Sub AllContacts_Click(sender As Object, e As EventArgs) Handles AllContacts.Click

        ' Errors raised before the Resume Next below go to ErrorHandler, which logs the current
        ' Process_Segment and leaves the handler.
        On Error GoTo ErrorHandler

        Dim Process_Segment As String

        ListContacts.Items.Clear()

        ' Process_Segment tags the log message with the step that was running when ErrorHandler
        ' fired.
        Process_Segment = "10001"

        ' Each load handler opens the RDO session with the main form's profile and Exchange
        ' settings; on failure the list stays cleared and nothing else runs.
        If Not Start_RDO_Session(frmMainInterface.txtOutlookProfile.Text, frmMainInterface.txtUserProfilePassword.Text, frmMainInterface.txtExchangeMailbox.Text, frmMainInterface.txtExchangeServerName.Text, frmMainInterface.txtExchangePassword.Text, frmMainInterface.ComboOutlookOrExchange.SelectedIndex) Then
            MsgBox("Failed to start Mapi Interface. Error has been logged into the processing log. Exiting.")
            Exit Sub
        End If

        '*********************************************************************************************************************************************
        'This section is to read all the contacts in the calendar.
        '*********************************************************************************************************************************************
        Process_Segment = "10002"

        ' The folder name only decides whether to load; the folder itself is located by the entry
        ' and store IDs held on the main form.
        If Len(frmMainInterface.txtContactFolder.Text) > 0 Then
            ' From here the GoTo handler is replaced, so a failing call continues to the next line
            ' and has to be caught through Err.Number by hand.
            On Error Resume Next
            Dim Folderlist As Redemption.RDOFolder
            Dim oItem As Redemption.RDOContactItem
            Dim Outlook_Items As Redemption.RDOItems
            Dim Cycle As Integer
            Dim ContactItem As System.Windows.Forms.ListViewItem
            Dim ix As Integer
            Folderlist = RDOSession.GetFolderFromID(frmMainInterface.txtContactsEntryID.Text, frmMainInterface.txtContactsStoreID.Text)
            If Err.Number Then
                MsgBox("Error on mounting Contacts Folder. Error: " & Err.Description)
                Err.Clear()
                Exit Sub
            End If
            ContactItem = Nothing
            Outlook_Items = Folderlist.Items
            ' Items are fetched by index from Count down to 1, so rows enter the list in reverse
            ' collection order until the final sort reorders them.
            For Cycle = Outlook_Items.Count To 1 Step -1
                On Error Resume Next
                oItem = Outlook_Items.Item(Cycle)
                ' An item that cannot be fetched is skipped, so the total shown can be lower than
                ' the folder's item count.
                If Err.Number Then
                    Err.Clear()
                    GoTo NextOutlookItem
                End If
                ' Column 0 creates the row and each later column appends a sub-item, so cell k of
                ' a row holds the field named by header k.
                For ix = 0 To ListContacts.Columns.Count - 1
                    If ix = 0 Then
                        ContactItem = ListContacts.Items.Add(Get_Outlook_Contact_Field_Value(ListContacts.Columns.Item(ix).Text, oItem))
                    Else
                        ContactItem.SubItems.Add(Get_Outlook_Contact_Field_Value(ListContacts.Columns.Item(ix).Text, oItem))
                    End If
                Next ix
NextOutlookItem:
            Next Cycle
        End If
        ' Counts the rows actually listed, after any skipped items.
        txtTotalOutlookCalendar.Text = "Total: " & ListContacts.Items.Count
        txtSubjectFilter.Text = ""
        ' Sorts with the comparer installed by the last column click, or by row text if no column
        ' has been clicked yet.
        ListContacts.Sorting = Windows.Forms.SortOrder.Ascending
        ListContacts.Sort()
ExitProcedure:
        Exit Sub
' Logs the segment and error text through PCRM_Status_Handling_Module, then resumes at
' ExitProcedure, which also resets the Err state.
ErrorHandler:
        PCRM_Status_Handling_Module("Error at " & Process_Segment & " on List Outlook Contact Items. Error: " & Err.Description, True, 0)
        Resume ExitProcedure
    End Sub

    ''' <summary>
    ''' Loads only the items whose field chosen in ComboFields exactly equals the text in
    ''' txtSubjectFilter, using the folder's Restrict filter; unlike the other loads it keeps the
    ''' filter text.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        On Error GoTo ErrorHandler

        Dim Process_Segment As String

        ListContacts.Items.Clear()

        Process_Segment = "10001"

        If Not Start_RDO_Session(frmMainInterface.txtOutlookProfile.Text, frmMainInterface.txtUserProfilePassword.Text, frmMainInterface.txtExchangeMailbox.Text, frmMainInterface.txtExchangeServerName.Text, frmMainInterface.txtExchangePassword.Text, frmMainInterface.ComboOutlookOrExchange.SelectedIndex) Then
            MsgBox("Failed to start Mapi Interface. Error has been logged into the processing log. Exiting.")
            Exit Sub
        End If

        '*********************************************************************************************************************************************
        'This section is to read all the contacts in the calendar.
        '*********************************************************************************************************************************************
        Process_Segment = "10002"

        If Len(frmMainInterface.txtContactFolder.Text) > 0 Then
            On Error Resume Next
            Dim Folderlist As Redemption.RDOFolder
            Dim oItem As Redemption.RDOContactItem
            Dim Cycle As Integer
            Dim Outlook_Items As Redemption.RDOItems
            Dim ContactItem As System.Windows.Forms.ListViewItem
            Dim ix As Integer
            Folderlist = RDOSession.GetFolderFromID(frmMainInterface.txtContactsEntryID.Text, frmMainInterface.txtContactsStoreID.Text)
            If Err.Number Then
                MsgBox("Error on mounting Contacts Folder. Error: " & Err.Description)
                Err.Clear()
                Exit Sub
            End If
            ' Builds a filter such as [LastName] = 'O''Neil'; single quotes in the typed value are
            ' doubled so they stay inside the quoted literal.
            Outlook_Items = Folderlist.Items.Restrict("[" & ComboFields.Text & "] = '" & Replace(txtSubjectFilter.Text, "'", "''") & "'")
            For Cycle = Outlook_Items.Count To 1 Step -1
                On Error Resume Next
                oItem = Outlook_Items.Item(Cycle)
                If Err.Number Then
                    Err.Clear()
                    GoTo NextOutlookItem
                End If
                For ix = 0 To ListContacts.Columns.Count - 1
                    If ix = 0 Then
                        ContactItem = ListContacts.Items.Add(Get_Outlook_Contact_Field_Value(ListContacts.Columns.Item(ix).Text, oItem))
                    Else
                        ContactItem.SubItems.Add(Get_Outlook_Contact_Field_Value(ListContacts.Columns.Item(ix).Text, oItem))
                    End If
                Next ix
NextOutlookItem:
            Next Cycle
        End If
        txtTotalOutlookCalendar.Text = "Total: " & ListContacts.Items.Count
        ListContacts.Sorting = Windows.Forms.SortOrder.Ascending
        ListContacts.Sort()
ExitProcedure:
        Exit Sub
ErrorHandler:
        PCRM_Status_Handling_Module("Error at " & Process_Segment & " on List Outlook Contact Items. Error: " & Err.Description, True, 0)
        Resume ExitProcedure
    End Sub

    ''' <summary>
    ''' Saves the first four column widths and the window's top, height and width under the same
    ''' keys that Load reads; columns after the fourth are not saved.
    ''' </summary>
    Private Sub frmListOutlookContacts_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Set_Registry_Data(Assigned_RegKeys.CoordinateListOutlookColumn1Width, ListContacts.Columns(0).Width)
        Set_Registry_Data(Assigned_RegKeys.CoordinateListOutlookColumn2Width, ListContacts.Columns(1).Width)
        Set_Registry_Data(Assigned_RegKeys.CoordinateListOutlookColumn3Width, ListContacts.Columns(2).Width)
        Set_Registry_Data(Assigned_RegKeys.CoordinateListOutlookColumn4Width, ListContacts.Columns(3).Width)
        Set_Registry_Data(Assigned_RegKeys.CoordinateListOutlookTop, Me.Top)
        Set_Registry_Data(Assigned_RegKeys.CoordinateListOutlookHeight, Me.Height)
        Set_Registry_Data(Assigned_RegKeys.CoordinateListOutlookWidth, Me.Width)
    End Sub

    ''' <summary>
    ''' Fills ListOutlookFields and ComboFields from the main form's field list, copying bold
    ''' styling, then adds four extra field names to both and creates the four default columns.
    ''' </summary>
    Private Sub frmListOutlookContacts_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim i As Integer
        Dim PopFields As System.Windows.Forms.ListViewItem
        For i = 0 To frmMainInterface.ListNewOutlookFields.Items.Count - 1
            PopFields = ListOutlookFields.Items.Add(frmMainInterface.ListNewOutlookFields.Items.Item(i).Text)
            ' Entries shown bold on the main form stay bold here; the four names added afterwards
            ' are plain.
            If frmMainInterface.ListNewOutlookFields.Items.Item(i).Font.Bold = True Then PopFields.Font = New Font(PopFields.Font, FontStyle.Bold)
            ComboFields.Items.Add(PopFields.Text)
        Next i
        PopFields = ListOutlookFields.Items.Add("EntryID")
        PopFields = ListOutlookFields.Items.Add("BillingInformation")
        PopFields = ListOutlookFields.Items.Add("Body")
        PopFields = ListOutlookFields.Items.Add("HTMLBody")
        ComboFields.Items.Add("EntryID")
        ComboFields.Items.Add("BillingInformation")
        ComboFields.Items.Add("Body")
        ComboFields.Items.Add("HTMLBody")
        ' Only the field picker is sorted; ComboFields keeps the order the names were added.
        ListOutlookFields.Sorting = Windows.Forms.SortOrder.Ascending
        ListOutlookFields.Sort()
        ' These four columns exist before any saved width is applied, which the width restore
        ' below and FormClosing depend on for indexes 0 to 3.
        ListContacts.Columns.Add("FirstName")
        ListContacts.Columns.Add("LastName")
        ListContacts.Columns.Add("FullName")
        ListContacts.Columns.Add("CompanyName")

        ' Button captions show the page size, as txtContactRange_TextChanged does later.
        FirstContacts.Text = "First " & txtContactRange.Text
        NextContacts.Text = "Next " & txtContactRange.Text

        ' A stored value of zero tests False, so the designer default is kept; a stored 120 sets
        ' the width to 120. Each key is read twice, once for the test and once for the assignment.
        If Val(Get_Application_Registry_Data(Assigned_RegKeys.CoordinateListOutlookColumn1Width)) Then ListContacts.Columns(0).Width = Val(Get_Application_Registry_Data(Assigned_RegKeys.CoordinateListOutlookColumn1Width))
        If Val(Get_Application_Registry_Data(Assigned_RegKeys.CoordinateListOutlookColumn2Width)) Then ListContacts.Columns(1).Width = Val(Get_Application_Registry_Data(Assigned_RegKeys.CoordinateListOutlookColumn2Width))
        If Val(Get_Application_Registry_Data(Assigned_RegKeys.CoordinateListOutlookColumn3Width)) Then ListContacts.Columns(2).Width = Val(Get_Application_Registry_Data(Assigned_RegKeys.CoordinateListOutlookColumn3Width))
        If Val(Get_Application_Registry_Data(Assigned_RegKeys.CoordinateListOutlookColumn4Width)) Then ListContacts.Columns(3).Width = Val(Get_Application_Registry_Data(Assigned_RegKeys.CoordinateListOutlookColumn4Width))
        If Val(Get_Application_Registry_Data(Assigned_RegKeys.CoordinateListOutlookTop)) Then Me.Top = Val(Get_Application_Registry_Data(Assigned_RegKeys.CoordinateListOutlookTop))
        If Val(Get_Application_Registry_Data(Assigned_RegKeys.CoordinateListOutlookHeight)) Then Me.Height = Val(Get_Application_Registry_Data(Assigned_RegKeys.CoordinateListOutlookHeight))
        If Val(Get_Application_Registry_Data(Assigned_RegKeys.CoordinateListOutlookWidth)) Then Me.Width = Val(Get_Application_Registry_Data(Assigned_RegKeys.CoordinateListOutlookWidth))
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Exit button.
        Me.Close()
    End Sub


    ''' <summary>
    ''' Picking a new column resets the order to ascending, and each click installs a comparer built
    ''' from the clicked column index.
    ''' </summary>
    Private Sub ListContacts_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles ListContacts.ColumnClick
        'Code to interrogate the Column used to sort.
        'Code from Microsoft at: http://msdn.microsoft.com/en-us/library/system.windows.forms.listview%28VS.80%29.aspx

        If e.Column <> sortColumn Then
            ' Set the sort column to the new one.
            sortColumn = e.Column
            ' Set the sort order to ascending by default.
            ListContacts.Sorting = Windows.Forms.SortOrder.Ascending
        End If

        ' Sort runs with the current comparer, then the new comparer for the clicked column is
        ' assigned, and on a WinForms ListView assigning ListViewItemSorter sorts the items again.
        ListContacts.Sort()

        ' Specify comparer.
        Me.ListContacts.ListViewItemSorter = New MyListComparer.ListViewItemComparer(e.Column)
    End Sub

    Private Sub ListContacts_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListContacts.SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' Adds one column per selected field; existing rows gain no cell for it until a load handler
    ''' runs again, because the row loop reads the headers.
    ''' </summary>
    Private Sub AddToOutlookFields_Click(sender As Object, e As EventArgs) Handles AddToOutlookFields.Click
        Dim MyListItem As System.Windows.Forms.ListViewItem
        For Each MyListItem In ListOutlookFields.SelectedItems
            ListContacts.Columns.Add(MyListItem.Text)
        Next
    End Sub

    ''' <summary>
    ''' Copies the first selected row as one block per column, in the form "*** Field: header =
    ''' value", with dashed lines between blocks.
    ''' </summary>
    Private Sub CopyFieldsToClipboardToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyFieldsToClipboardToolStripMenuItem.Click
        Dim StringBuilder As String = ""
        Dim MyListItem As System.Windows.Forms.ListViewItem
        Dim k As Integer

        If ListContacts.SelectedItems.Count = 0 Then Exit Sub
        MyListItem = ListContacts.SelectedItems(0)

        For k = 0 To ListContacts.Columns.Count - 1
            If k = 0 Then
                StringBuilder = "---------------------------------------------" & vbCrLf & "*** Field: " & ListContacts.Columns.Item(k).Text & " = " & MyListItem.SubItems(k).Text
            Else
                ' The sub-item index is guarded because columns added after a load have no cells
                ' yet; with 6 columns over rows built with 4, fields 5 and 6 copy as empty.
                StringBuilder = StringBuilder & vbCrLf & "---------------------------------------------" & vbCrLf & "*** Field: " & ListContacts.Columns.Item(k).Text & " = " & If(k < MyListItem.SubItems.Count, MyListItem.SubItems(k).Text, "")
            End If
        Next
        ' Replaces whatever the clipboard held with the built text.
        Clipboard.Clear()
        Clipboard.SetText(StringBuilder)
    End Sub

    ''' <summary>
    ''' Keeps the paging captions matching the page size; typing 25 shows "First 25" and "Next 25".
    ''' </summary>
    Private Sub txtContactRange_TextChanged(sender As Object, e As EventArgs) Handles txtContactRange.TextChanged
        FirstContacts.Text = "First " & txtContactRange.Text
        NextContacts.Text = "Next " & txtContactRange.Text
    End Sub

    ''' <summary>
    ''' Loads the first page of the folder, up to the page size capped at the item count, and
    ''' records the page size in txtCurrentCount as the position NextContacts starts after.
    ''' </summary>
    Private Sub FirstContacts_Click(sender As Object, e As EventArgs) Handles FirstContacts.Click
        On Error GoTo ErrorHandler

        Dim Process_Segment As String

        ListContacts.Items.Clear()

        Process_Segment = "10001"

        If Not Start_RDO_Session(frmMainInterface.txtOutlookProfile.Text, frmMainInterface.txtUserProfilePassword.Text, frmMainInterface.txtExchangeMailbox.Text, frmMainInterface.txtExchangeServerName.Text, frmMainInterface.txtExchangePassword.Text, frmMainInterface.ComboOutlookOrExchange.SelectedIndex) Then
            MsgBox("Failed to start Mapi Interface. Error has been logged into the processing log. Exiting.")
            Exit Sub
        End If

        '*********************************************************************************************************************************************
        'This section is to read all the contacts in the calendar.
        '*********************************************************************************************************************************************

        If Len(frmMainInterface.txtContactFolder.Text) > 0 Then
            On Error Resume Next
            Dim Folderlist As Redemption.RDOFolder
            Dim oItem As Redemption.RDOContactItem
            Dim Outlook_Items As Redemption.RDOItems
            Dim Cycle As Integer
            Dim Starting_Contact As Integer
            Dim ContactItem As System.Windows.Forms.ListViewItem
            Dim ix As Integer
            Folderlist = RDOSession.GetFolderFromID(frmMainInterface.txtContactsEntryID.Text, frmMainInterface.txtContactsStoreID.Text)
            If Err.Number Then
                MsgBox("Error on mounting Contacts Folder. Error: " & Err.Description)
                Err.Clear()
                Exit Sub
            End If
            ContactItem = Nothing
            Outlook_Items = Folderlist.Items
            ' The page size doubles as the last index to read; 50 with a folder of 30 items is
            ' capped to 30.
            Starting_Contact = txtContactRange.Text
            If Starting_Contact > Outlook_Items.Count Then Starting_Contact = Outlook_Items.Count
            ' Index 0 is included in the range; if fetching it raises an error, the Err check
            ' skips it like any other failed item.
            For Cycle = 0 To Starting_Contact
                On Error Resume Next
                oItem = Outlook_Items.Item(Cycle)
                If Err.Number Then
                    Err.Clear()
                    GoTo NextOutlookItem
                End If
                For ix = 0 To ListContacts.Columns.Count - 1
                    If ix = 0 Then
                        ContactItem = ListContacts.Items.Add(Get_Outlook_Contact_Field_Value(ListContacts.Columns.Item(ix).Text, oItem))
                    Else
                        ContactItem.SubItems.Add(Get_Outlook_Contact_Field_Value(ListContacts.Columns.Item(ix).Text, oItem))
                    End If
                Next ix
NextOutlookItem:
            Next Cycle
        End If
        txtTotalOutlookCalendar.Text = "Total: " & ListContacts.Items.Count
        txtSubjectFilter.Text = ""
        ' Stores the page size as the paging position that NextContacts reads.
        txtCurrentCount.Text = txtContactRange.Text
        ListContacts.Sorting = Windows.Forms.SortOrder.Ascending
        ListContacts.Sort()
ExitProcedure:
        Exit Sub
ErrorHandler:
        PCRM_Status_Handling_Module("Error at " & Process_Segment & " on List First Items. Error: " & Err.Description, True, 0)
        Resume ExitProcedure
    End Sub

    ''' <summary>
    ''' Replaces the list with the page that follows the position in txtCurrentCount, then advances
    ''' that position.
    ''' </summary>
    Private Sub NextContacts_Click(sender As Object, e As EventArgs) Handles NextContacts.Click
        On Error GoTo ErrorHandler

        Dim Process_Segment As String

        ListContacts.Items.Clear()

        Process_Segment = "10001"

        If Not Start_RDO_Session(frmMainInterface.txtOutlookProfile.Text, frmMainInterface.txtUserProfilePassword.Text, frmMainInterface.txtExchangeMailbox.Text, frmMainInterface.txtExchangeServerName.Text, frmMainInterface.txtExchangePassword.Text, frmMainInterface.ComboOutlookOrExchange.SelectedIndex) Then
            MsgBox("Failed to start Mapi Interface. Error has been logged into the processing log. Exiting.")
            Exit Sub
        End If

        '*********************************************************************************************************************************************
        'This section is to read all the contacts in the calendar.
        '*********************************************************************************************************************************************

        Dim Starting_Contact As Integer = 0

        If Len(frmMainInterface.txtContactFolder.Text) > 0 Then
            On Error Resume Next
            Dim Folderlist As Redemption.RDOFolder
            Dim oItem As Redemption.RDOContactItem
            Dim Outlook_Items As Redemption.RDOItems
            Dim Cycle As Integer
            Dim ContactItem As System.Windows.Forms.ListViewItem
            Dim ix As Integer
            Folderlist = RDOSession.GetFolderFromID(frmMainInterface.txtContactsEntryID.Text, frmMainInterface.txtContactsStoreID.Text)
            If Err.Number Then
                MsgBox("Error on mounting Contacts Folder. Error: " & Err.Description)
                Err.Clear()
                Exit Sub
            End If
            ContactItem = Nothing
            Outlook_Items = Folderlist.Items
            ' The end index is the current position plus the page size, capped at the item count;
            ' e.g. position 50, size 50 and 120 items read indexes 51 to 100 and store 100, and
            ' the following click reads 101 to 120.
            Starting_Contact = CInt(txtCurrentCount.Text) + CInt(txtContactRange.Text)
            If Starting_Contact > Outlook_Items.Count Then Starting_Contact = Outlook_Items.Count
            ' Starts one past the stored position; with position 120 and 120 items the end is also
            ' 120, so the loop runs from 121 to 120 zero times and the list stays empty.
            For Cycle = CInt(txtCurrentCount.Text) + 1 To Starting_Contact
                On Error Resume Next
                oItem = Outlook_Items.Item(Cycle)
                If Err.Number Then
                    Err.Clear()
                    GoTo NextOutlookItem
                End If
                For ix = 0 To ListContacts.Columns.Count - 1
                    If ix = 0 Then
                        ContactItem = ListContacts.Items.Add(Get_Outlook_Contact_Field_Value(ListContacts.Columns.Item(ix).Text, oItem))
                    Else
                        ContactItem.SubItems.Add(Get_Outlook_Contact_Field_Value(ListContacts.Columns.Item(ix).Text, oItem))
                    End If
                Next ix
NextOutlookItem:
            Next Cycle
        End If
        txtTotalOutlookCalendar.Text = "Total: " & ListContacts.Items.Count
        txtSubjectFilter.Text = ""
        ' Storing the capped end index keeps the position at the item count once the last page has
        ' been read, however often the button is clicked.
        txtCurrentCount.Text = Starting_Contact
        ListContacts.Sorting = Windows.Forms.SortOrder.Ascending
        ListContacts.Sort()
ExitProcedure:
        Exit Sub
ErrorHandler:
        PCRM_Status_Handling_Module("Error at " & Process_Segment & " on List First Items. Error: " & Err.Description, True, 0)
        Resume ExitProcedure
    End Sub
End Class
