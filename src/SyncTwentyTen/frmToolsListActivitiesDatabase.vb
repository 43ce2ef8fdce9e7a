''' <summary>
''' This form looks up the current user's stored activities query in the Users table when it loads,
''' and fills a list view with that query's rows when AllContacts is clicked. Clicking a column
''' header sorts the list. The find button scans item text. The copy menu items put text from the
''' row last tracked in Current_ListItem on the clipboard. Load must set strActivitiesDatabase
''' before AllContacts runs, because AllContacts passes that value to Open_Records as its source.
''' </summary>
Public Class frmToolsListActivitiesDatabase

    ''' <summary>
    ''' Row last selected in the list; the copy handlers read it and keep it after the selection is
    ''' cleared.
    ''' </summary>
    Dim Current_ListItem As ListViewItem
    Dim iCurrentItem As Integer
    ''' <summary>
    ''' Column last sorted on; a click on this same column flips the direction instead of restarting
    ''' ascending.
    ''' </summary>
    Dim iListResultsColumn As Integer
    ''' <summary>
    ''' Index where Find_Next_Item starts scanning; after a match it holds that match's index.
    ''' </summary>
    Dim iCurrentFindLocation As Integer
    Dim strActivitiesDatabase As String

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    Private Sub frmToolsListActivitiesDatabase_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    Private Sub frmToolsListActivitiesDatabase_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'This form lists the entire Activities database as a checking mechanism.
        Dim rsUser As New ADODB.Recordset
        Dim strSQL As String
        ' Val reads leading digits and gives 0 for non-numeric text, so "12abc" queries ID 12 and
        ' an empty box queries ID 0.
        strSQL = "Select User_Activities_Database from Users Where (ID = " & CLng(Val(frmMainInterface.txtA2OID.Text)) & ")"

        Call Open_Records(strSQL, ADODB.CursorLocationEnum.adUseClient, "List Calendar Index 1", rsUser)

        With rsUser
            strActivitiesDatabase = Check_For_DBNull_String_No_Value(.Fields("User_Activities_Database"))

            ' An empty value only raises a message and the form stays open, so AllContacts would
            ' then hand an empty string to Open_Records.
            If Len(strActivitiesDatabase) = 0 Then
                MsgBox("Activities Database does not exist.")
            End If

            Call Close_Records(rsUser)
        End With
    End Sub


    Private Sub ListCalendar_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListCalendar.ColumnClick
        ' Each click installs a new comparer for the clicked column. For example, clicking column
        ' 2 twice sorts ascending and then descending, and clicking column 3 next restarts
        ' ascending.
        If iListResultsColumn = e.Column Then
            If ListCalendar.Sorting = SortOrder.Ascending Then
                ListCalendar.ListViewItemSorter = New MyListComparer.ListViewItemComparer(e.Column)
                ListCalendar.Sorting = SortOrder.Descending
            Else
                ListCalendar.ListViewItemSorter = New MyListComparer.ListViewItemComparer(e.Column)
                ListCalendar.Sorting = SortOrder.Ascending
            End If
        Else
            ListCalendar.ListViewItemSorter = New MyListComparer.ListViewItemComparer(e.Column)
            iListResultsColumn = e.Column
            ListCalendar.Sorting = SortOrder.Ascending
        End If
    End Sub

    Private Sub ListCalendar_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListCalendar.SelectedIndexChanged
        ' An empty selection leaves Current_ListItem pointing at the previous row.
        If ListCalendar.SelectedItems.Count > 0 Then
            Current_ListItem = ListCalendar.SelectedItems(0)
        End If
    End Sub

    Private Sub CopyLastNameToClipboardToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim sLastName As String
        ' SubItems(0) is the item text itself, which holds the Regarding field.
        sLastName = Current_ListItem.SubItems(0).Text
        Clipboard.SetText(sLastName)
    End Sub
    Private Sub CopyBillinginformationToClipboardToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyBillinginformationToClipboardToolStripMenuItem.Click
        If Current_ListItem Is Nothing Then Exit Sub

        Dim sBillingInformation As String
        sBillingInformation = ""
        Dim iCounter As Integer

        ' Each column's text is prefixed with ", ", so the columns "A" and "B" give ", A, B", with
        ' a leading separator.
        For iCounter = 0 To (ListCalendar.Columns.Count - 1)
            sBillingInformation = sBillingInformation & ", " & Current_ListItem.SubItems(iCounter).Text
        Next iCounter

        Clipboard.SetText(sBillingInformation)
    End Sub

    Private Sub CopyEntryIDToClipboardToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim sSubItem As String
        ' In the order AllContacts adds subitems, index 6 holds the IsRecurrence field.
        sSubItem = Current_ListItem.SubItems(6).Text
        Clipboard.SetText(sSubItem)
    End Sub

    Private Sub CopyChangeKeyToClipboardToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim sSubItem As String
        ' Index 7 holds the RecurClearedItems field in the fill order.
        sSubItem = Current_ListItem.SubItems(7).Text
        Clipboard.SetText(sSubItem)
    End Sub


    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        iCurrentFindLocation = 0
        Call Find_Next_Item()
    End Sub
    Private Sub Find_Next_Item()
        ' Any runtime error ends the search silently through PROC_EXIT.
        On Error GoTo PROC_ERR

        Dim l As Integer
        Dim sString As String
        Dim sFindString As String

        ' Both sides are uppercased, so matching ignores case. An empty find string matches the
        ' first item scanned, because IndexOf("") returns 0.
        sFindString = UCase(txtFindString.Text)

        ' Only the item text, which is the Regarding column, is searched, not the subitems.
        For l = iCurrentFindLocation To ListCalendar.Items.Count - 1
            sString = UCase(ListCalendar.Items(l).Text)
            If sString.IndexOf(sFindString) > -1 Then
                iCurrentFindLocation = l
                ListCalendar.Items(l).EnsureVisible()
                ListCalendar.Items(l).Selected = True
                Exit For
            End If
        Next l

PROC_EXIT:
        Exit Sub

PROC_ERR:
        Resume PROC_EXIT

    End Sub

    Private Sub AllContacts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllContacts.Click

        Dim rsCurrentUserAllContacts As New ADODB.Recordset
        ' This local hides the form-level Current_ListItem, so filling the list does not set the
        ' row the copy menu uses; clearing the list resets that row.
        Dim Current_ListItem As ListViewItem
        ' The stored value from Load is used as the source here, in the same position where Load
        ' passes its SQL text.
        Call Open_Records(strActivitiesDatabase, ADODB.CursorLocationEnum.adUseClient, "List Cal 3", rsCurrentUserAllContacts)

        ListCalendar.Items.Clear()
        Me.Current_ListItem = Nothing

        While rsCurrentUserAllContacts.EOF = False
            Current_ListItem = ListCalendar.Items.Add(Check_For_DBNull_String_No_Value(rsCurrentUserAllContacts.Fields("Regarding")))
            Current_ListItem.SubItems.Add(Check_For_DBNull_String_No_Value(rsCurrentUserAllContacts.Fields("ACT_Item_ID")))
            Current_ListItem.SubItems.Add(Check_For_DBNull_String_No_Value(rsCurrentUserAllContacts.Fields("ACT_Contact_ID")))
            Current_ListItem.SubItems.Add(Check_For_DBNull_String_No_Value(rsCurrentUserAllContacts.Fields("ACT_Item_Update_Date")))
            Current_ListItem.SubItems.Add(Check_For_DBNull_String_No_Value(rsCurrentUserAllContacts.Fields("Outlook_Update_Date")))
            Current_ListItem.SubItems.Add(Check_For_DBNull_String_No_Value(rsCurrentUserAllContacts.Fields("Outlook_EntryID")))
            Current_ListItem.SubItems.Add(Check_For_DBNull_String_No_Value(rsCurrentUserAllContacts.Fields("IsRecurrence")))
            Current_ListItem.SubItems.Add(Check_For_DBNull_String_No_Value(rsCurrentUserAllContacts.Fields("RecurClearedItems")))
            Current_ListItem.SubItems.Add(Check_For_DBNull_String_No_Value(rsCurrentUserAllContacts.Fields("RecurDeletedItems")))

            rsCurrentUserAllContacts.MoveNext()

            ' Every fifth row, the status shows progress such as "10/23", and DoEvents lets the
            ' window repaint and handle other events while the list is still filling.
            If ListCalendar.Items.Count Mod 5 = 0 Then
                ToolStripStatusLabel1.Text = ListCalendar.Items.Count & "/" & rsCurrentUserAllContacts.RecordCount
                Application.DoEvents()
            End If

        End While


        Call Close_Records(rsCurrentUserAllContacts)
    End Sub


End Class
