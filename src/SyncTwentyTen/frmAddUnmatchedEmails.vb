''' <summary>
''' Shows the email-matchup records whose iActionTaken is 4, reading from the table named in
''' frmMainInterface's text box, and lists one row per distinct address. The Load handler queries
''' the table sorted by address and collapses neighbouring rows whose addresses match ignoring case.
''' Each list item's Tag holds the ID of the first record for its address. Column clicks toggle the
''' sort order, with iSelectedColumn remembering the last column sorted. The context-menu handler
''' deletes the selected records by ID and removes them from the list.
''' </summary>
Public Class frmAddUnmatchedEmails

    ''' <summary>
    ''' Starts at 0 to match the column-0 sort set at the end of Load, so a first click on column 0
    ''' flips the list to descending.
    ''' </summary>
    Dim iSelectedColumn As Integer = 0

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub frmAddUnmatchedEmails_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Showing the form before the query lets it paint while rows load; DoEvents every fifth
        ' row keeps it responsive.
        Me.Show()

        If frmMainInterface.txtEmailMatchupDatabase.Text.Length = 0 Then
            MsgBox("Email Matchup Database does not exist. Exiting.")
            Exit Sub
        End If

        Dim EmailRecords As ADODB.Recordset = New ADODB.Recordset

        ' No sorting during insertion, so items stay in the query's address order until the
        ' explicit sort at the end.
        ListEmailAddresses.Sorting = SortOrder.None

        Dim SQLString As String = "SELECT ID, Email_Address, " & _
            "Email_Address_Sender_Name, InboxItem, Subject  " & _
            "FROM " & frmMainInterface.txtEmailMatchupDatabase.Text & " " & _
            "WHERE (iActionTaken = " & 4 & ") " & _
            "ORDER BY Email_Address;"

        If Open_Records(SQLString, ADODB.CursorLocationEnum.adUseClient, _
            "Generating Non-Matched Report", EmailRecords) <> 1 Then
            MsgBox("Failed to Open Email Matchup Database. Exiting....")
        Else

            If EmailRecords.BOF = False Then EmailRecords.MoveFirst()

            ' Any recordset that opened reaches this count check, so an empty result gives a
            ' message rather than an empty list.
            If EmailRecords.RecordCount = 0 Then
                MsgBox("There are no unmatched emails in the database.")
            Else

                Dim li As ListViewItem
                Dim PreviousEmail As String = ""

                Dim iCount As Integer = 0
                Do While (EmailRecords.EOF = False)

                    If iCount Mod 5 = 0 Then Application.DoEvents()

                    ' Works only because ORDER BY groups equal addresses together. For rows "a@x",
                    ' "A@X", "b@x", two items are added, and the first takes the ID, sender and
                    ' subject of the "a@x" row.
                    If PreviousEmail <> UCase(Convert.ToString(EmailRecords("Email_Address").Value)) Then
                        li = ListEmailAddresses.Items.Add(Convert.ToString(EmailRecords("Email_Address").Value))
                        li.SubItems.Add(Convert.ToString(EmailRecords("Email_Address_Sender_Name").Value))
                        li.SubItems.Add(Convert.ToString(EmailRecords("Subject").Value))
                        li.Tag = EmailRecords("ID").Value
                        PreviousEmail = UCase(Convert.ToString(EmailRecords("Email_Address").Value))
                    End If

                    EmailRecords.MoveNext()
                    iCount = iCount + 1
                Loop
            End If
        End If


        ' Reached after a failed open or an empty result as well, but not after the early exit for
        ' a blank table name.
        Call Close_Records(EmailRecords)

        ListEmailAddresses.ListViewItemSorter = New MyListComparer.ListViewItemComparer(0)
        ListEmailAddresses.Sorting = SortOrder.Ascending
        ListEmailAddresses.Sort()

    End Sub


    Private Sub ListEmailAddresses_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListEmailAddresses.ColumnClick

        ' A second click on the same column reverses the order, and a click on a new column always
        ' starts ascending.
        If iSelectedColumn = e.Column Then
            If ListEmailAddresses.Sorting = SortOrder.Ascending Then
                ListEmailAddresses.ListViewItemSorter = New MyListComparer.ListViewItemComparer(e.Column)
                ListEmailAddresses.Sorting = SortOrder.Descending
            Else
                ListEmailAddresses.ListViewItemSorter = New MyListComparer.ListViewItemComparer(e.Column)
                ListEmailAddresses.Sorting = SortOrder.Ascending
            End If
        Else
            ListEmailAddresses.ListViewItemSorter = New MyListComparer.ListViewItemComparer(e.Column)
            iSelectedColumn = e.Column
            ListEmailAddresses.Sorting = SortOrder.Ascending
        End If
    End Sub

    Private Sub ListEmailAddresses_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListEmailAddresses.SelectedIndexChanged


    End Sub

    Private Sub DeleteThisEmailFromUnmatchedDatabaseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteThisEmailFromUnmatchedDatabaseToolStripMenuItem.Click
        If ListEmailAddresses.SelectedItems.Count = 0 Then Exit Sub

        Dim EmailRecords As ADODB.Recordset = New ADODB.Recordset

        Dim iCnt As Integer
        Dim strFind As String

        If Open_Records(frmMainInterface.txtEmailMatchupDatabase.Text, _
            3, _
            "Generating Non-Matched Report", EmailRecords) <> 1 Then
            MsgBox("Failed to Open Email Matchup Database. Exiting....")
            Call Close_Records(EmailRecords)
            Exit Sub
        End If

        ' Walks backwards because removing an item from Items also drops it from SelectedItems,
        ' which shifts the higher indices.
        For iCnt = ListEmailAddresses.SelectedItems.Count - 1 To 0 Step -1

            ' Find searches forward from the current row, so each lookup rewinds first. If no ID
            ' matches, EOF is set, nothing is deleted, and the item is still removed from the
            ' list.
            If EmailRecords.BOF = False Then EmailRecords.MoveFirst()
            strFind = "[ID] = " & ListEmailAddresses.SelectedItems(iCnt).Tag
            EmailRecords.Find(strFind)
            If EmailRecords.EOF = False Then _
                EmailRecords.Delete(ADODB.AffectEnum.adAffectCurrent)
            ListEmailAddresses.Items.Remove(ListEmailAddresses.SelectedItems(iCnt))
        Next

        Call Close_Records(EmailRecords)

    End Sub
End Class
