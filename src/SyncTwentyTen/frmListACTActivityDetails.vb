' Loads Act! activities for the chosen date range and sort field into a list view, a page of 200
' rows at a time or all at once, and marks duplicate, cleared and deleted items with font and
' colour. Retrieve_Activity_List fills the shared ActivitiesList field and resets iCurrentPosition
' to 0. Display_Events_From_Start_Point reads from that position and advances it, so paging needs
' a retrieval first and depends on that cursor. The date pickers load from registry slots 530 and
' 531 and save back to them, and the three cached fonts are created on the first display and
' disposed with the form.
Imports Act.Framework.Activities

Public Class frmListACTActivityDetails

    ''' <summary>
    ''' Index in ActivitiesList of the next activity to display; it goes up by one per row shown and
    ''' is reset to 0 before each fresh page run.
    ''' </summary>
    Dim iCurrentPosition As Integer
    ''' <summary>
    ''' Holds the last retrieved list; it is Nothing before the first retrieval or after a failed
    ''' query.
    ''' </summary>
    Dim ActivitiesList As Act.Framework.Activities.ActivityList
    ''' <summary>
    ''' Used only to detect a click on a different column, which resets the sort order to ascending.
    ''' </summary>
    Dim sortColumn As Integer = 0
    Dim fontBold As Font
    Dim fontStrikeout As Font
    Dim fontRegular As Font

    Private Sub ListAllActivities_Click(sender As Object, e As EventArgs)


    End Sub

    Private Sub frmListACTActivityDetails_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'Check the dates
        If IsDate(Get_Application_Registry_Data(530)) Then
            ' A stored value is used only if IsDate accepts it; otherwise the start falls back to
            ' 15 years before now.
            dStartDate.Value = Get_Application_Registry_Data(530)
        Else
            dStartDate.Value = DateAdd(DateInterval.Year, -15, Date.Now)
        End If
        If IsDate(Get_Application_Registry_Data(531)) Then
            dEndDate.Value = Get_Application_Registry_Data(531)
        Else
            ' With no valid stored end date, d_ACT_EndDate is used instead.
            dEndDate.Value = d_ACT_EndDate
        End If


        iCurrentPosition = 0

    End Sub


    Private Sub btnListFirst50_Click(sender As Object, e As EventArgs) Handles btnListFirst50.Click
        'This is the existing ACT! activities on the computer.
        Retrieve_Activity_List()
        ' Retrieve_Activity_List has already shown the first page. The reset here redisplays rows
        ' 0 to 199, and if retrieval stopped at a failed login, the list held from before is shown
        ' again.
        iCurrentPosition = 0
        Display_Events_From_Start_Point(200)

    End Sub

    Private Sub ComboACTSortField_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboACTSortField.SelectedIndexChanged

    End Sub

    Private Sub btnNext50_Click(sender As Object, e As EventArgs) Handles btnNext50.Click
        ' Continues from iCurrentPosition. Once the end is reached, the loop does not run and the
        ' view is left empty with a count of 0.
        Display_Events_From_Start_Point(200)

    End Sub

    ''' <summary>
    ''' Clears the view and adds up to iNumber_Of_Activities rows starting at iCurrentPosition,
    ''' advancing the cursor for each row so the next call continues where this one stopped.
    ''' </summary>
    Private Sub Display_Events_From_Start_Point(iNumber_Of_Activities As Integer)

        Dim lvi As ListViewItem

        Dim sSavedRegarding As String = ""
        Dim dateTimeSavedStartTime As Date
        Dim dateTimeSavedEndTime As Date
        Dim dateTimeSavedOccurTime As Date
        Dim dateTimeSavedOccurEndTime As Date
        Dim sSavedContactID As String = ""
        Dim sSavedContactCompare As String = ""

        ListActActivities.Items.Clear()

        If ACTFM Is Nothing Then
            MsgBox("ACTFM is nothing. Exiting...")
            Exit Sub
        End If

        If ActivitiesList Is Nothing Then
            MsgBox("There are no activities.", MsgBoxStyle.OkOnly, "torvolio Sync")
            Exit Sub
        End If

        If ActivitiesList.Count = 0 Then
            MsgBox("There are no activities.", MsgBoxStyle.OkOnly, "torvolio Sync")
            Exit Sub
        End If

        ' Built once from the list view's font and reused for every row; they are released in the
        ' Disposed handler.
        If fontBold Is Nothing Then
            fontBold = New Font(ListActActivities.Font, FontStyle.Bold)
            fontStrikeout = New Font(ListActActivities.Font, FontStyle.Strikeout)
            fontRegular = New Font(ListActActivities.Font, FontStyle.Regular)
        End If

        Dim row_count As Integer
        Dim passes_count As Integer = 0
        Dim passes As Integer = 0


        ' With 450 activities and pages of 200, the first call shows 0 to 199 and leaves the
        ' cursor at 200, the second shows 200 to 399, and the third shows 400 to 449 and ends with
        ' the list.
        For row_count = iCurrentPosition To ActivitiesList.Count - 1
            ' Every 25th index updates the status and lets the window repaint and handle clicks
            ' while the loop runs.
            If row_count Mod 25 = 0 Then
                ToolStripStatusLabel1.Text = "Scanned: " & CStr(row_count)
                Application.DoEvents()

            End If
            ' Counts rows added in this call only; the exit test at the end of the loop compares
            ' it with the requested number.
            passes_count += 1

            ' The item text is Regarding, and the subitems follow in a fixed order that the
            ' clipboard copy reads column by column.
            lvi = ListActActivities.Items.Add(Check_For_Null_String(ActivitiesList(row_count).Regarding))

            lvi.SubItems.Add(ActivitiesList(row_count).StartTime)
            lvi.SubItems.Add(ActivitiesList(row_count).EndTime)
            lvi.SubItems.Add(ActivitiesList(row_count).OccurTime)
            lvi.SubItems.Add(ActivitiesList(row_count).OccurEndTime)
            lvi.SubItems.Add(ActivitiesList(row_count).RecurEndDate)
            lvi.SubItems.Add(ActivitiesList(row_count).ActivityId.ToString)
            lvi.SubItems.Add(ActivitiesList(row_count).MasterActivityId.ToString)
            lvi.SubItems.Add(ActivitiesList(row_count).RecurSourceActivityId.ToString)
            lvi.SubItems.Add(ActivitiesList(row_count).IsCleared.ToString)
            lvi.SubItems.Add(ActivitiesList(row_count).ClearedDates.Count)
            lvi.SubItems.Add(ActivitiesList(row_count).IsFirstOccurrence.ToString)
            lvi.SubItems.Add(ActivitiesList(row_count).DeletedDates.Count)
            lvi.SubItems.Add(Is_This_Activity_Recurring(ActivitiesList(row_count)))
            lvi.SubItems.Add(Format(ActivitiesList(row_count).CreateDate, "yyyy/MM/dd HH:mm:ss"))
            lvi.SubItems.Add(Format(ActivitiesList(row_count).EditDate, "yyyy/MM/dd HH:mm:ss"))
            lvi.SubItems.Add(CStr(ActivitiesList(row_count).ActivityContacts.Count))
            lvi.SubItems.Add(ActivitiesList(row_count).AccessorId.ToString)
            'Try to create a string for the contact 1
            Try
                ' Indexing an empty ActivityContacts throws. The catch adds a blank cell so every
                ' row keeps the same number of subitems and the columns stay aligned.
                lvi.SubItems.Add(ActivitiesList(row_count).ActivityContacts(0).Key.ToString)
                sSavedContactCompare = ActivitiesList(row_count).ActivityContacts(0).Key.ToString
            Catch ex As Exception
                Err.Clear()
                lvi.SubItems.Add("")
                sSavedContactCompare = ""
            End Try
            lvi.SubItems.Add(ActivitiesList(row_count).IsRecurEndless.ToString)
            lvi.SubItems.Add(ActivitiesList(row_count).ExternalId.ToString)
            lvi.SubItems.Add(ActivitiesList(row_count).InvitationStatus.ToString)

            iCurrentPosition += 1
            'Color the text in alternating shades
            Select Case passes
                ' passes starts at 0, so row 1 takes Case Else (White, then 1, then 2 after the
                ' increment), row 2 takes Case 2 (Beige, then 3), and row 3 resets to White,
                ' giving White and Beige in turn.
                Case 1
                    lvi.BackColor = Color.White

                Case 2
                    lvi.BackColor = Color.Beige
                Case Else
                    lvi.BackColor = Color.White
                    passes = 1
            End Select
            'Color the font if the item exists elsewhere in the list
            If sSavedRegarding = Check_For_Null_String(ActivitiesList(row_count).Regarding) And _
                dateTimeSavedStartTime = ActivitiesList(row_count).StartTime And _
                dateTimeSavedEndTime = ActivitiesList(row_count).EndTime And _
                sSavedContactID = sSavedContactCompare Then
                ' Rows are compared only with the one just before them. Duplicates are bolded only
                ' when the chosen sort places them next to each other.
                lvi.Font = fontBold
            End If

            'has the item been cleared
            If ActivitiesList(row_count).IsCleared = True Or ActivitiesList(row_count).IsClearedWithHistory = True Then
                ' Each font assignment replaces the whole style, so a later rule wins. Cleared drops
                ' bold, and deleted at 640 drops both bold and strikeout.
                lvi.Font = fontStrikeout
                lvi.ForeColor = Color.OrangeRed

            End If
            'has the item been deleted
            If ActivitiesList(row_count).IsDeleted Then
                lvi.Font = fontRegular
                ' Because the deleted test runs last, a row that is both cleared and deleted ends
                ' up red, not orange-red.
                lvi.ForeColor = Color.Red


            End If


            passes += 1



            'Save the contact details for the next pass test
            sSavedRegarding = Check_For_Null_String(ActivitiesList(row_count).Regarding)
            ' These values exist only to test the next row in the loop.
            dateTimeSavedStartTime = ActivitiesList(row_count).StartTime
            dateTimeSavedEndTime = ActivitiesList(row_count).EndTime
            dateTimeSavedOccurTime = ActivitiesList(row_count).OccurTime
            dateTimeSavedOccurEndTime = ActivitiesList(row_count).OccurEndTime
            'Try to create a string for the contact 1
            Try
                sSavedContactID = ActivitiesList(row_count).ActivityContacts(0).Key.ToString
            Catch ex As Exception
                Err.Clear()
                sSavedContactID = ""
            End Try
            ' passes_count is at least 1 here, so a request of zero would not stop the loop early.
            If passes_count = iNumber_Of_Activities Then Exit For
        Next row_count


        ' Reports the rows on this page, not the size of ActivitiesList.
        ToolStripStatusLabel1.Text = "Total Calendar Items: " & CStr(ListActActivities.Items.Count)


    End Sub


    Private Sub ListActActivities_ColumnClick(sender As Object, e As System.Windows.Forms.ColumnClickEventArgs) Handles ListActActivities.ColumnClick

        If e.Column <> sortColumn Then
            ' Set the sort column to the new column.
            sortColumn = e.Column
            ' Set the sort order to ascending by default.
            ListActActivities.Sorting = SortOrder.Ascending
        End If

        ' Sort the items in the list in ascending order.

        ListActActivities.Sort()
        ' The comparer is built for the clicked column. The order is never switched to descending,
        ' so repeated clicks keep an ascending sort.
        ListActActivities.ListViewItemSorter = New MyListComparer.ListViewItemComparer(e.Column)

    End Sub

    Private Sub ListActActivities_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListActActivities.SelectedIndexChanged
        'Deleting an activity is hazardous at the best of times.
        'The parameters deleted and edit date can be after the event is deleted. 
        'The parameter deleted is not set until the event is optimised.
        'If you close Act! before optimising then the event reverts to the original date and time on reopening.
    End Sub


    Private Sub Button2_Click(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Retrieval also displays the first page of the new list.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        'To refresh the list of activities
        Retrieve_Activity_List()

    End Sub

    ''' <summary>
    ''' Builds the sort criteria from the combo text, logs in if there is no connection, and queries
    ''' activities between the two date pickers. On success it shows the first 200 rows.
    ''' </summary>
    Private Sub Retrieve_Activity_List()

        Dim sSavedRegarding As String = ""
        Dim dateTimeSavedStartTime As Date
        Dim dateTimeSavedEndTime As Date

        Dim sSavedContactID As String = ""
        Dim sSavedContactCompare As String = ""

        'Create the sort details
        Dim cCriteria As ActivitySortCriteria
        Dim ActFieldFirst As ActivityFieldDescriptor
        ' Labels that match no case here fall to Case Else, sorting by Regarding.
        ' "ActivityID" is not among the combo items.
        Select Case ComboACTSortField.Text
            ' A Nothing criteria is passed on to GetTaskListItems unchanged.
            Case "ActivityID"
                ActFieldFirst = Nothing
                cCriteria = Nothing
            Case "MasterActivityID"
                ActFieldFirst = New ActivityFieldDescriptor(ActivityField.MasterActivityID)
                cCriteria = New ActivitySortCriteria(ActFieldFirst, System.ComponentModel.ListSortDirection.Ascending)
            Case "Regarding"
                ActFieldFirst = New ActivityFieldDescriptor(ActivityField.Regarding)
                cCriteria = New ActivitySortCriteria(ActFieldFirst, System.ComponentModel.ListSortDirection.Ascending)
            Case "Start Date", "Start Time"
                ActFieldFirst = New ActivityFieldDescriptor(ActivityField.StartTime)
                cCriteria = New ActivitySortCriteria(ActFieldFirst, System.ComponentModel.ListSortDirection.Ascending)
            Case "Occur Date"
                ActFieldFirst = New ActivityFieldDescriptor(ActivityField.OccurTime)
                cCriteria = New ActivitySortCriteria(ActFieldFirst, System.ComponentModel.ListSortDirection.Ascending)
            Case Else
                ActFieldFirst = New ActivityFieldDescriptor(ActivityField.Regarding)
                cCriteria = New ActivitySortCriteria(ActFieldFirst, System.ComponentModel.ListSortDirection.Ascending)
        End Select

        Dim lvi As ListViewItem
        Dim aUserList(0) As Guid
        ' New Guid needs the text box to hold a GUID string, or it throws before any query is
        ' made.
        aUserList(0) = New Guid(frmMainInterface.txtCurrentUserID.Text)
        Dim fieldDescriptor As ActivityFieldDescriptor = _
                New ActivityFieldDescriptor(ActivityField.Accessor)
        Dim fieldForeign As ActivityFieldDescriptor = _
            New ActivityFieldDescriptor(ActivityField.Accessor)

        Dim filterCriteria(0) As ActivityInFilterCriteria


        filterCriteria(0) = New ActivityInFilterCriteria(fieldDescriptor, aUserList)
        ListActActivities.Items.Clear()
        'Connect if necessary
        If ACTFM Is Nothing Then
            ' The view was already cleared above. A failed login leaves it empty but keeps the
            ' previous ActivitiesList.
            Dim Login As Login_Record
            'Login with the login and reg data
            Login = ACT_Login_With_Username_And_Password(frmMainInterface.txtUsernameLogin.Text, _
                                                        frmMainInterface.txtUsernameLogin.Text, _
                                                         frmMainInterface.txtACTUserPassword.Text, frmMainInterface.txtDatabase.Text, False)
            If Login.bolLoginSuccess = False Then Exit Sub
        End If

        ToolStripStatusLabel1.Text = "Opening the Activities Database."
        Application.DoEvents()


        ' Both ends of the range come straight from the date pickers, and the restriction passed
        ' is fClearedAndNotCleared, so cleared items are returned and then marked in the display.
        Try


            'This code allows for restraining the items Over 15 years may be beyond the machines capability
            ActivitiesList = ACTFM.Activities.GetTaskListItems(cCriteria, Nothing, dStartDate.Value, dEndDate.Value, FirstInstanceRestriction.fClearedAndNotCleared, False)

        Catch ex As Exception
            ' Err is filled from the caught exception. The list is set to Nothing so that later
            ' paging reports no activities instead of showing an old list.
            MsgBox("Error: " & Err.Description, , "torvolio Sync")
            Err.Clear()
            ActivitiesList = Nothing
            Exit Sub
        End Try


        'Check if it is nothing
        If ActivitiesList Is Nothing Then
            MsgBox("There are no activities.", MsgBoxStyle.OkOnly, "torvolio Sync")
            Exit Sub
        End If

        If ActivitiesList.Count = 0 Then
            MsgBox("There are no activities.", MsgBoxStyle.OkOnly, "torvolio Sync")
            Exit Sub
        End If


        ToolStripStatusLabel1.Text = ""

        ' The cursor is reset so the display starts at the first activity of the new list.
        iCurrentPosition = 0

        Display_Events_From_Start_Point(200)



    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' ShowDialog is called on the form's default instance and blocks until it closes.
        Dim frm As New frmFindRogueActivity
        frmFindRogueActivity.ShowDialog()

    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim frm As New frmActivityDeleteById
        frmActivityDeleteById.ShowDialog()

    End Sub

    Private Sub Button2_Click_1(sender As Object, e As EventArgs) Handles Button2.Click
        ' A list is retrieved only if none is held. Passing Count as the limit lets the loop run
        ' through every remaining row.
        iCurrentPosition = 0
        If ActivitiesList Is Nothing Then Retrieve_Activity_List()
        If ActivitiesList Is Nothing Then Exit Sub

        ListActActivities.Items.Clear()
        iCurrentPosition = 0
        Display_Events_From_Start_Point(ActivitiesList.Count)
    End Sub

    Private Sub dStartDate_ValueChanged(sender As Object, e As EventArgs) Handles dStartDate.ValueChanged
        ' This also fires when Load assigns the stored value, which writes the same value back.
        Set_Registry_Data(530, dStartDate.Value)
    End Sub

    Private Sub dEndDate_ValueChanged(sender As Object, e As EventArgs) Handles dEndDate.ValueChanged
        Set_Registry_Data(531, dEndDate.Value)
    End Sub

    Private Sub frmListACTActivityDetails_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' The fonts are created only on the first display, so any of them may still be Nothing
        ' here.
        If fontBold IsNot Nothing Then fontBold.Dispose()
        If fontStrikeout IsNot Nothing Then fontStrikeout.Dispose()
        If fontRegular IsNot Nothing Then fontRegular.Dispose()
    End Sub

    Private Sub CopyIDsToClipboardToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyIDsToClipboardToolStripMenuItem.Click

        ' Only the first selected row is copied.
        If ListActActivities.SelectedItems.Count = 0 Then Exit Sub
        Clipboard.Clear()
        Dim sReportLine As String = ""
        Dim row_count As Integer
        For row_count = 0 To ListActActivities.Columns.Count - 1

            ' Each column gives a line of the form "header: cell". Every line is preceded by a
            ' CRLF, so the copied text begins with a line break, and every column is included, not
            ' only the ID ones.
            sReportLine = sReportLine & vbCrLf & ListActActivities.Columns(row_count).Text & ": " & ListActActivities.SelectedItems(0).SubItems(row_count).Text
        Next
        Clipboard.SetText(sReportLine)

    End Sub


End Class
