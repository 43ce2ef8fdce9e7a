' Lists Act! contacts picked out by their creation date, lets the user trim that list, and then
' deletes every contact still listed from the Act! database. Both load buttons log in with the
' main form's credentials, build a cutoff from a date picker and a time picker, and query contacts
' on TBL_CONTACT.CREATEDATE. Button2 loads every match and Button3 loads at most 50. Each row
' keeps the contact ID in its Tag. Button1 reads those tags to look each contact up again and
' delete it, so the list must be loaded first and is the only state shared between loading and
' deleting.
Imports Act.Framework.Contacts

Public Class frmRemoveACTContactsAfterDate
    ''' <summary>
    ''' Index of the column the list is currently sorted by; each load resets it to 0 so the next
    ''' header click is compared against the name column.
    ''' </summary>
    Private sortcolumn As Integer

    Private Sub frmRemoveACTContactsAfterDate_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The list starts out sorted by the first column, the contact's full name.
        listContacts.ListViewItemSorter = New MyListComparer.ListViewItemComparer(0)
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Every step below depends on this login. If it fails, the handler returns and the list is
        ' not touched.
        Dim MyLogin As Login_Record = ACT_Login_With_Username_And_Password(frmMainInterface.txtAdminUsername.Text, _
                                                                             frmMainInterface.txtAdminUsername.Text, _
                                                                             frmMainInterface.txtAdminPassword.Text, _
                                                                             frmMainInterface.txtDatabase.Text, _
                                                                             False)

        If MyLogin.bolLoginSuccess = False Then
            MsgBox("Failed to login to Act! Database. Exiting...")
            Exit Sub
        Else
            listContacts.Items.Clear()
            sortcolumn = 0
            ' Resetting the sorter makes the freshly filled list sort by name, whatever column was
            ' clicked before.
            listContacts.ListViewItemSorter = New MyListComparer.ListViewItemComparer(0)

            Dim dDateTimeToSet As Date
            Dim strDateTimeToSet As String
            ' Takes the day from the date picker and the hour and minute from the time picker;
            ' seconds are dropped. For example, month 3, day 7, hour 14 and minute 5 give
            ' "3/7/<year> 14:5". ParseExact with the invariant culture reads that string back the
            ' same way under any regional setting.
            strDateTimeToSet = DatePart(DateInterval.Month, Me.dDateToCut.Value) & "/" & DatePart(DateInterval.Day, Me.dDateToCut.Value) & "/" & _
                DatePart(DateInterval.Year, Me.dDateToCut.Value) & " " & DatePart(DateInterval.Hour, Me.dTimeToCut.Value) & ":" & _
                DatePart(DateInterval.Minute, Me.dTimeToCut.Value)
            dDateTimeToSet = Date.ParseExact(strDateTimeToSet, "M/d/yyyy H:m", System.Globalization.CultureInfo.InvariantCulture)

            Dim MyFilter(0) As Act.Framework.IFilterCriteria
            Dim cContacts As ContactList

            MyFilter(0) = New ModificationFilterCriteria("TBL_CONTACT.CREATEDATE", dDateTimeToSet)

            ' The result holds the contacts that match the single creation-date criterion.
            cContacts = ACTFM.Contacts.GetContacts(Nothing, MyFilter)
            Dim cContactItem As Contact
            Dim cContactDate As Date
            Dim strContactDateFormat As String
            Dim I As Integer
            For I = 0 To cContacts.Count - 1
                Try
                    ' If reading an item throws, that contact is skipped. The status count can
                    ' then be lower than the number of matches.
                    cContactItem = cContacts.Item(I)
                Catch ex As Exception
                    Err.Clear()
                    GoTo skipme
                End Try
                ' Columns are filled in order: name, company, creation time, creator. The Tag
                ' keeps the ID as text so the delete step can find the contact again.
                With listContacts.Items.Add(Check_For_Null_String(cContactItem.FullName))
                    .SubItems.Add(Check_For_Null_String(cContactItem.Company))

                    cContactDate = cContactItem.Created

                    ' Zero-padded year/month/day hour:minute text, so a time of 9:05 shows as
                    ' "09:05". Every value has the same width, so comparing the text puts rows in
                    ' time order.
                    strContactDateFormat = DatePart(DateInterval.Year, cContactDate) & "/" & Format(DatePart(DateInterval.Month, cContactDate), "00") & "/" & Format(DatePart(DateInterval.Day, cContactDate), "00") _
                        & " " & Format(DatePart(DateInterval.Hour, cContactDate), "00") & ":" & Format(DatePart(DateInterval.Minute, cContactDate), "00")
                    .SubItems.Add(strContactDateFormat)

                    .SubItems.Add(cContactItem.RecordCreator)
                    .Tag = cContactItem.ID.ToString
                End With
skipme:
            Next
            ToolStripStatusLabel1.Text = "Total Contacts: " & listContacts.Items.Count
        End If
    End Sub

    Private Sub listContacts_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles listContacts.ColumnClick

        ' Clicking a new column switches back to ascending order. Clicking the same column keeps
        ' the current Sorting value.
        If e.Column <> sortcolumn Then
            ' Set the sort column to the new column.
            sortcolumn = e.Column
            ' Set the sort order to ascending by default.
            listContacts.Sorting = Windows.Forms.SortOrder.Ascending
        End If

        listContacts.Sort()
        ' Setting ListViewItemSorter on a ListView makes it sort again, this time with a comparer
        ' for the clicked column.
        listContacts.ListViewItemSorter = New MyListComparer.ListViewItemComparer(e.Column)
    End Sub

    Private Sub listContacts_KeyUp(sender As Object, e As KeyEventArgs) Handles listContacts.KeyUp
        If e.KeyCode = Keys.Delete Then
            ' User has pressed the Delete key.
            If listContacts.SelectedItems.Count = 0 Then
                Exit Sub
            End If
            Dim I As Integer
            ' Goes backwards because each Remove shrinks SelectedItems, and going from the end
            ' keeps the lower indexes valid. This only removes rows from the list; the database is
            ' not changed.
            For I = listContacts.SelectedItems.Count To 1 Step -1
                listContacts.SelectedItems(I - 1).Remove()
            Next I
            ToolStripStatusLabel1.Text = "Total Contacts: " & listContacts.Items.Count
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim MyLogin As Login_Record = ACT_Login_With_Username_And_Password(frmMainInterface.txtAdminUsername.Text, _
                                                                             frmMainInterface.txtAdminUsername.Text, _
                                                                             frmMainInterface.txtAdminPassword.Text, _
                                                                             frmMainInterface.txtDatabase.Text, _
                                                                             False)

        If MyLogin.bolLoginSuccess = False Then
            MsgBox("Failed to login to Act! Database. Exiting...")
            Exit Sub
        Else
            listContacts.Items.Clear()
            sortcolumn = 0
            listContacts.ListViewItemSorter = New MyListComparer.ListViewItemComparer(0)

            Dim dDateTimeToSet As Date
            Dim strDateTimeToSet As String
            strDateTimeToSet = DatePart(DateInterval.Month, Me.dDateToCut.Value) & "/" & DatePart(DateInterval.Day, Me.dDateToCut.Value) & "/" & _
                DatePart(DateInterval.Year, Me.dDateToCut.Value) & " " & DatePart(DateInterval.Hour, Me.dTimeToCut.Value) & ":" & _
                DatePart(DateInterval.Minute, Me.dTimeToCut.Value)
            dDateTimeToSet = Date.ParseExact(strDateTimeToSet, "M/d/yyyy H:m", System.Globalization.CultureInfo.InvariantCulture)

            Dim MyFilter(0) As Act.Framework.IFilterCriteria
            Dim cContacts As ContactList

            MyFilter(0) = New ModificationFilterCriteria("TBL_CONTACT.CREATEDATE", dDateTimeToSet)

            cContacts = ACTFM.Contacts.GetContacts(Nothing, MyFilter)
            Dim cContactItem As Contact
            Dim cContactDate As Date
            Dim strContactDateFormat As String
            Dim I As Integer
            Dim nNumberOfContacts As Integer = cContacts.Count
            ' Caps the listing at the first 50 matches, so this button shows only a preview of
            ' what Button2 would load.
            If nNumberOfContacts > 50 Then
                nNumberOfContacts = 50
            End If
            For I = 0 To nNumberOfContacts - 1
                Try
                    cContactItem = cContacts.Item(I)
                Catch ex As Exception
                    Err.Clear()
                    GoTo skipme
                End Try
                With listContacts.Items.Add(Check_For_Null_String(cContactItem.FullName))
                    .SubItems.Add(Check_For_Null_String(cContactItem.Company))

                    cContactDate = cContactItem.Created

                    strContactDateFormat = DatePart(DateInterval.Year, cContactDate) & "/" & Format(DatePart(DateInterval.Month, cContactDate), "00") & "/" & Format(DatePart(DateInterval.Day, cContactDate), "00") _
                        & " " & Format(DatePart(DateInterval.Hour, cContactDate), "00") & ":" & Format(DatePart(DateInterval.Minute, cContactDate), "00")
                    .SubItems.Add(strContactDateFormat)

                    .SubItems.Add(cContactItem.RecordCreator)
                    .Tag = cContactItem.ID.ToString
                End With
skipme:
            Next
            ToolStripStatusLabel1.Text = "Total Contacts: " & listContacts.Items.Count
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Deleting is refused under a temporary license, before any login.
        If bolTemporary_License = True Then
            MsgBox("This tool is only valid on the licensed product.", MsgBoxStyle.OkOnly, "torvolio Sync")
            Exit Sub
        End If
        Dim MyLogin As Login_Record = ACT_Login_With_Username_And_Password(frmMainInterface.txtAdminUsername.Text, _
                                                                             frmMainInterface.txtAdminUsername.Text, _
                                                                             frmMainInterface.txtAdminPassword.Text, _
                                                                             frmMainInterface.txtDatabase.Text, _
                                                                             False)

        If MyLogin.bolLoginSuccess = False Then
            MsgBox("Failed to login to Act! Database. Exiting...")
            Exit Sub
        Else
            Dim cContactItem As Contact
            ' The starting count is saved so progress can be shown as remaining out of total.
            Dim nTotalContacts As Integer = listContacts.Items.Count
            ' Each pass always removes row 0, whether the contact was deleted, not found or failed
            ' to delete, so the loop ends once the list is empty. Rows that failed are dropped
            ' without any message.
            While listContacts.Items.Count <> 0
                cContactItem = Get_Contact_By_ACT_ID_From_ACTFM(listContacts.Items.Item(0).Tag)
                If cContactItem Is Nothing Then
                    listContacts.Items.RemoveAt(0)
                    GoTo skipme
                End If
                Try
                    ' The row's contact is deleted from the Act! database; the row itself is then
                    ' removed from the list.
                    ACTFM.Contacts.DeleteContact(cContactItem)
                    listContacts.Items.RemoveAt(0)
                Catch ex As Exception
                    Err.Clear()
                    listContacts.Items.RemoveAt(0)
                End Try
skipme:
                ' The status shows progress and DoEvents lets the window repaint each time the
                ' remaining count is a multiple of 5. For 12 rows that happens at 10, 5 and 0.
                ' Other event handlers can also run during DoEvents.
                If listContacts.Items.Count Mod 5 = 0 Then
                    ToolStripStatusLabel1.Text = "Removing Contacts: " & listContacts.Items.Count & " out of " & nTotalContacts
                    Application.DoEvents()
                End If
            End While
            ' This ends at zero unless other handlers added rows while DoEvents ran.
            ToolStripStatusLabel1.Text = "Total Contacts: " & listContacts.Items.Count
        End If
    End Sub
    ''' <summary>
    ''' Turns the stored ID text into a Guid, asks Act! for contacts with that ID, and returns the
    ''' first one. It returns Nothing if the lookup or reading item 0 throws. Text that is not a
    ''' valid GUID throws in the Guid constructor, which is outside both Try blocks.
    ''' </summary>
    Private Function Get_Contact_By_ACT_ID_From_ACTFM(ByVal strACT_Contact_ID As String) As Act.Framework.Contacts.Contact

        Dim oFilterGuids(1) As System.Guid
        Dim oMyContact As Contact = Nothing
        Dim oMyContactList As Act.Framework.Contacts.ContactList

        oFilterGuids(0) = New Guid(strACT_Contact_ID)
        Try
            oMyContactList = ACTFM.Contacts.GetContactsByID(Nothing, oFilterGuids)
            Try
                oMyContact = oMyContactList.Item(0)
                Return oMyContact
            Catch ex As Exception
                oMyContact = Nothing
                Return oMyContact
            End Try
        Catch ex As Exception
            oMyContact = Nothing
            Return oMyContact
        End Try
    End Function

    Private Sub listContacts_SelectedIndexChanged(sender As Object, e As EventArgs) Handles listContacts.SelectedIndexChanged

    End Sub
End Class
