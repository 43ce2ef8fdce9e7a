''' <summary>
''' Lets an administrator list Act! records from a cutoff date and time, then delete activities
''' through a list view. Button2 fills the list with contacts created after the cutoff, Button3
''' fills it with up to 50 activities picked by a modification filter, and Button1 deletes, one at a
''' time, the activity whose ID is held in each remaining row's Tag. The Delete key removes rows
''' from the list only, so trimming the list before Button1 decides what gets deleted. Each button
''' first logs in with the credentials on frmMainInterface and stops if that fails. sortcolumn and
''' the list's comparer are reset by each search and changed by column clicks.
''' </summary>
Public Class frmRemoveACTActivitiesAfterDate
    ''' <summary>
    ''' Index of the column last chosen for sorting; each search resets it to 0, and column clicks
    ''' compare against it to decide whether to reset the order to ascending.
    ''' </summary>
    Dim sortcolumn As Integer

    Private Sub frmRemoveACTActivitiesAfterDate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        listActivities.ListViewItemSorter = New MyListComparer.ListViewItemComparer(0)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' If the login fails, the handler returns before the list is cleared, so rows from an
        ' earlier search stay visible.
        If ACT_Login_With_Username_And_Password(frmMainInterface.txtAdminUsername.Text, frmMainInterface.txtAdminUsername.Text, frmMainInterface.txtAdminPassword.Text, frmMainInterface.txtDatabase.Text, False).bolLoginSuccess = False Then
            MsgBox("Failed to login to Act! Database. Exiting...")
            Exit Sub '================================================================================>
        End If
        'Clear the list view of a previous searches
        Call listActivities.Items.Clear()
        'Preset to contact name to column zero
        sortcolumn = 0
        listActivities.ListViewItemSorter = New MyListComparer.ListViewItemComparer(0)
        '================================================================================================================================================
        Dim strAct_ID_Modfier As String           '- Act! ID modifier
        Dim datModifiedDate As Date               '- The modified date of the contact, prompt for full date and time
        '================================================================================================================================================

        strAct_ID_Modfier = DatePart(DateInterval.Month, dDateToCut.Value) & "/" & DatePart(DateInterval.Day, dDateToCut.Value) & "/" & DatePart(DateInterval.Year, dDateToCut.Value) & " " & DatePart(DateInterval.Hour, dTimeToCut.Value) & ":" & DatePart(DateInterval.Minute, dTimeToCut.Value)
        ' The string is read as month before day whatever the current culture.
        datModifiedDate = Date.ParseExact(strAct_ID_Modfier, "M/d/yyyy H:m", System.Globalization.CultureInfo.InvariantCulture)


        ' Create a filter to return all contacts created after a certain date.

        Dim contactFilter() As Act.Framework.IFilterCriteria = {New ModificationFilterCriteria("TBL_CONTACT.CREATEDATE", datModifiedDate)}


        ' Retrieves the Contacts matching the filter.
        Dim contactList As Act.Framework.Contacts.ContactList = ACTFM.Contacts.GetContacts(Nothing, contactFilter)

        'start the loop to add the data to the list box
        Dim contactItem As Act.Framework.Contacts.Contact
        Dim strCreatedDateYYYY_MM_DD_HH_MM As String
        Dim dCreateDate As Date

        ' Reading an item by index can throw; that contact is skipped and the loop carries on, so
        ' the list can hold fewer rows than contactList.Count.
        For intCount = 0 To contactList.Count - 1
            Try
                contactItem = contactList.Item(intCount)
            Catch ex As Exception
                Err.Clear()
                Continue For
            End Try

            ' Columns are filled in the order full name, company, creation time, record creator,
            ' so the ListView columns must be defined in that order.
            Dim item As ListViewItem = listActivities.Items.Add(Check_For_Null_String(contactItem.FullName))
            item.SubItems.Add(Check_For_Null_String(contactItem.Company))


            dCreateDate = contactItem.Created
            ' The year comes first and month, day, hour and minute are padded to two digits (month
            ' 3, day 7, hour 9, minute 5 give "03", "07", "09", "05"), so a plain text comparison
            ' of this column follows time order.
            strCreatedDateYYYY_MM_DD_HH_MM = DatePart(DateInterval.Year, dCreateDate) & "/" & Format(DatePart(DateInterval.Month, dCreateDate), "00") & "/" & Format(DatePart(DateInterval.Day, dCreateDate), "00") & " " & Format(DatePart(DateInterval.Hour, dCreateDate), "00") & ":" & Format(DatePart(DateInterval.Minute, dCreateDate), "00")


            item.SubItems.Add(strCreatedDateYYYY_MM_DD_HH_MM)
            item.SubItems.Add(contactItem.RecordCreator)
            ' The ID is stored as text; Button1 later rebuilds a Guid from each row's Tag to look
            ' up the record.
            item.Tag = contactItem.ID.ToString
        Next
        ToolStripStatusLabel1.Text = "Total Contacts: " & listActivities.Items.Count
    End Sub
    Private Sub listActivities_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles listActivities.ColumnClick

        ' Clicking a different column switches to it and resets the order to ascending; clicking
        ' the same column again keeps the current Sorting value.
        If e.Column <> sortcolumn Then
            sortcolumn = e.Column
            listActivities.Sorting = SortOrder.Ascending
        End If
        Call listActivities.Sort()
        ' The comparer is replaced so that it compares on the clicked column index.
        listActivities.ListViewItemSorter = New MyListComparer.ListViewItemComparer(e.Column)
    End Sub

    Private Sub listActivities_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles listActivities.KeyUp
        Dim intRows As Integer

        If e.KeyCode = Keys.Delete Then
            If listActivities.SelectedItems.Count = 0 Then Exit Sub '===============================================================================>
            'mark the rows for deletion
            For intRows = listActivities.SelectedItems.Count To 1 Step -1
                ' Selected rows are removed from the last to the first because each Remove shrinks
                ' SelectedItems; counting down keeps the index of every row not yet removed valid.
                ' Only the list view changes here, not the Act! database.
                listActivities.SelectedItems.Item(intRows - 1).Remove()
            Next
            ToolStripStatusLabel1.Text = "Total Contacts: " & listActivities.Items.Count

        End If
    End Sub
    Private Sub Btn_Preview50(sender As Object, e As EventArgs) Handles Button3.Click
        Dim ModifiedDate As Date
        ' Same cutoff as Button2 but built directly: the day comes from dDateToCut, the hour and
        ' minute from dTimeToCut, and seconds are set to 0.
        ModifiedDate = New Date(dDateToCut.Value.Year, dDateToCut.Value.Month, dDateToCut.Value.Day, dTimeToCut.Value.Hour, dTimeToCut.Value.Minute, 0)
        'Start a connection to the Act! Server
        '================================================================================================================================================
        If ACT_Login_With_Username_And_Password(frmMainInterface.txtAdminUsername.Text, frmMainInterface.txtAdminUsername.Text, frmMainInterface.txtAdminPassword.Text, frmMainInterface.txtDatabase.Text, False).bolLoginSuccess = False Then
            MsgBox("Failed to login to Act! Database. Exiting...")
            Exit Sub '================================================================================>
        End If
        'Clear the list view of a previous searches
        listActivities.Items.Clear()
        'Preset to contact name to column zero
        sortcolumn = 0
        ' The comparer is reset to column 0 (Regarding in this view) so the new rows are not
        ' sorted by a column chosen in an earlier search.
        listActivities.ListViewItemSorter = New MyListComparer.ListViewItemComparer(0)

        ' Create a filter to return all activities modified after a certain date.


        Dim contactFilter() As Act.Framework.IFilterCriteria = {New ModificationFilterCriteria(10, ModifiedDate)}

        ' Retrieve activities based on the given filters.
        Dim activityList As Act.Framework.Activities.ActivityList = ACTFM.Activities.GetActivityList(Nothing, contactFilter, d_ACT_BeginDate, d_ACT_EndDate)

        'start the loop to add the data to the list box
        Dim activityItem As Act.Framework.Activities.Activity
        Dim activiesCreateDate_Text As String
        Dim activiesCreateDate_Date As Date


        Dim intMaxRows As Integer
        intMaxRows = activityList.Count
        ' Only the first 50 activities are shown: with 120 matches, items 0 to 49 are listed; with
        ' 30 matches, all 30 are.
        If intMaxRows > 50 Then intMaxRows = 50
        For intCount = 0 To intMaxRows - 1
            Try
                activityItem = activityList.Item(intCount)
            Catch ex As Exception
                Err.Clear()
                Continue For
            End Try

            ' Columns here are Regarding, creation time, recurring flag and accessor name, while
            ' Button2 fills the same list with contact columns.
            Dim item As ListViewItem = listActivities.Items.Add(Check_For_Null_String(activityItem.Regarding))

            activiesCreateDate_Date = activityItem.CreateDate
            activiesCreateDate_Text = DatePart(DateInterval.Year, activiesCreateDate_Date) & "/" & Format(DatePart(DateInterval.Month, activiesCreateDate_Date), "00") & "/" & Format(DatePart(DateInterval.Day, activiesCreateDate_Date), "00") & " " & Format(DatePart(DateInterval.Hour, activiesCreateDate_Date), "00") & ":" & Format(DatePart(DateInterval.Minute, activiesCreateDate_Date), "00")

            item.SubItems.Add(activiesCreateDate_Text)
            ' Recurring activities show "Y" and all others show "n".
            If activityItem.IsRecurringEvent = True Then item.SubItems.Add("Y") Else item.SubItems.Add("n")
            item.SubItems.Add(activityItem.AccessorName)
            item.Tag = activityItem.ActivityId.ToString
        Next
        ToolStripStatusLabel1.Text = "Total Contacts: " & listActivities.Items.Count
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim intCount As Integer

        If ACT_Login_With_Username_And_Password(frmMainInterface.txtAdminUsername.Text, frmMainInterface.txtAdminUsername.Text, frmMainInterface.txtAdminPassword.Text, frmMainInterface.txtDatabase.Text, False).bolLoginSuccess = False Then
            MsgBox("Failed to login to Act! Database. Exiting...")
            Exit Sub
        End If


        Dim selectedActivities As Act.Framework.Activities.ActivityList
        ' The current user as delegation grantor is fetched once and passed to each DeleteActivity
        ' call below.
        Dim Grantor As Act.Framework.CalendarDelegates.CalendarDelegateGrantor = ACTFM.CalendarDelegates.UserAsDelegationGrantor()


        Dim intTotalRows As Integer
        intTotalRows = listActivities.Items.Count

        ' Rows are walked from the last to the first so that RemoveAt on row intCount - 1 does not
        ' shift the rows still to be visited; with 3 rows the indexes are 2, 1, 0.
        For intCount = intTotalRows To 1 Step -1
            ' Each row triggers its own query, filtered on ActivityId equal to the Guid parsed
            ' from the row's Tag and limited to the d_ACT_BeginDate to d_ACT_EndDate range.
            selectedActivities = ACTFM.Activities.GetActivityList(Nothing, {New Act.Framework.Activities.ActivityInFilterCriteria(New Act.Framework.Activities.ActivityFieldDescriptor(Act.Framework.Activities.ActivityField.ActivityId), New Guid(CStr(listActivities.Items.Item(intCount - 1).Tag)))}, d_ACT_BeginDate, d_ACT_EndDate)

            ' A row whose activity cannot be found is left in the list, so the final count shows
            ' what was not deleted.
            If selectedActivities.Count > 0 Then
                Try
                    ' Only the first activity returned for the ID is deleted.
                    ACTFM.Activities.DeleteActivity(selectedActivities.Item(0), Grantor, True)
                    ' The row is removed only after DeleteActivity returns; a failed delete leaves
                    ' the row in place.
                    listActivities.Items.RemoveAt(intCount - 1)
                Catch ex As Exception
                    ' A failed delete is swallowed so the loop goes on with the remaining rows.
                    Err.Clear()
                End Try
            End If


        Next
        ToolStripStatusLabel1.Text = "Total Contacts: " & listActivities.Items.Count

    End Sub
    ''' <summary>
    ''' Looks up one contact by its ID string and returns it, or Nothing when the lookup throws or
    ''' returns no item.
    ''' </summary>
    Private Function Get_Contact_By_ACT_ID_From_ACTFM(strACT_Contact_ID As String) As Act.Framework.Contacts.Contact
        Dim Result As Act.Framework.Contacts.Contact
        Dim theContactIDList(1) As System.Guid
        Dim contactList As Act.Framework.Contacts.ContactList

        Result = Nothing

        ' A string that is not a valid GUID throws here, before either Try, so it reaches the
        ' caller.
        theContactIDList(0) = New Guid(strACT_Contact_ID)


        Try
            ' The outer Try covers the query itself; the inner one covers reading the first item
            ' from an empty result.
            contactList = ACTFM.Contacts.GetContactsByID(Nothing, theContactIDList)
            Try
                Result = contactList.Item(0)
            Catch ex As Exception
                Result = Nothing
            End Try
        Catch ex As Exception
            Result = Nothing
        End Try

        ' Result is Nothing on every failure path, so callers must check for Nothing before use.
        Return Result


    End Function

    Private Sub listActivities_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles listActivities.SelectedIndexChanged

    End Sub

End Class
