' Reads rows from an email tracking table, whose name comes from a text box on the main interface,
' into a ListView, keeping only rows created on or after the picked date. It can also export the
' listed rows to a file or delete every row in that table. Creating the report fills the list,
' turns each numeric action code into readable text, then sorts by the first column. Clicking a
' column re-sorts by that column. Export reads only what the ListView currently shows, so a report
' must be created first.
Imports ACT.Shared
Imports ADODB

Public Class frmEmailIntegrationReport

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub



    Private Sub btnCreateReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateReport.Click

        ' An empty table name means tracking is not configured, so no query is built.
        If GlobalVariables.frmMainInterface.txtEmailMatchupDatabase.Text.Length = 0 Then
            MsgBox("You must first enable the email integration tracking database. To do so, disable and re-enable Email Integration for this user.")
            Exit Sub
        End If

        Dim tblEmailSyncTable As New ADODB.Recordset
        Dim sSQL As String
        Dim Pulldate As Date

        ' The picker value uses a fixed month-first pattern with invariant culture, so the user's
        ' regional settings cannot change the date order or separators. The value sits between #
        ' delimiters so it is read as a date literal.
        sSQL = "Select * from " & GlobalVariables.frmMainInterface.txtEmailMatchupDatabase.Text &
               " where ((Date_Record_Created) >= #" & dEmailIngrationStartFilter.Value.ToString("MM/dd/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "#);"


        ' Only a return value of 1 counts as success. The recordset uses a client-side cursor.
        If Open_Records(sSQL, ADODB.CursorLocationEnum.adUseClient, "Email Integration Report", tblEmailSyncTable) <> 1 Then
            MsgBox("Error on creating report. Please refer to processing log for more details")
            Exit Sub
        End If

        Dim EmailRow As System.Windows.Forms.ListViewItem
        Dim EnumAction As String = ""

        ListEmailIntegration.Items.Clear()
        ' Sorting and the comparer are turned off before loading so that adding items does not
        ' re-sort the list on each Add. Both are turned back on after the loop.
        ListEmailIntegration.Sorting = System.Windows.Forms.SortOrder.None
        ListEmailIntegration.ListViewItemSorter = Nothing

        ' The Try block's close paths are not reached on this branch, so the recordset is closed
        ' here before leaving.
        If tblEmailSyncTable.EOF Then
            MsgBox("There are no records in the Email Integration Database.")
            Close_Records(tblEmailSyncTable)
            Exit Sub
        End If


        Try

            While Not tblEmailSyncTable.EOF

                ' Creation date becomes the item text, which is column 0 and the default sort
                ' column.
                EmailRow = ListEmailIntegration.Items.Add(tblEmailSyncTable.Fields("Date_Record_Created").Value)
                EmailRow.SubItems.Add(Convert.ToString(tblEmailSyncTable.Fields("Email_Address").Value))

                'Action Taken
                Select Case tblEmailSyncTable.Fields("iActionTaken").Value
                    Case Email_Action_Taken.Bounced_Email_Found
                        EnumAction = "Bounced Email, Contact NOT Found"
                    Case Email_Action_Taken.Bounced_Email_Match
                        EnumAction = "Bounced Email, Contact Found"
                    Case Email_Action_Taken.Bypassed_Already_Integrated_By_ACT_Match
                        EnumAction = "Already Integrated, Act! Match"
                    Case Email_Action_Taken.Bypassed_Already_Integrated_By_Tag
                        EnumAction = "Already Integrated, Tag Match"
                    Case Email_Action_Taken.Email_Rematch_Not_Found
                        EnumAction = "Email Address not Found on Rematch"
                    Case Email_Action_Taken.Integrated
                        EnumAction = "Email Address Found, Integrated"
                    Case Email_Action_Taken.Match_Not_Found
                        EnumAction = "Email Address NOT Found"
                    Case Email_Action_Taken.Report_Posted
                        EnumAction = "Report Posted"
                End Select

                EmailRow.SubItems.Add(EnumAction)

                ' The inbox flag is shown as "Y" or left blank.
                If tblEmailSyncTable.Fields("InboxItem").Value = True Then
                    EmailRow.SubItems.Add("Y")
                Else
                    EmailRow.SubItems.Add("")
                End If

                EmailRow.SubItems.Add(tblEmailSyncTable.Fields("Date_Received").Value)
                EmailRow.SubItems.Add(tblEmailSyncTable.Fields("Date_Senton").Value)
                EmailRow.SubItems.Add(Convert.ToString(tblEmailSyncTable.Fields("Subject").Value))


                ' Without this advance, the EOF test never becomes true and the loop never ends.
                tblEmailSyncTable.MoveNext()

            End While
        Catch ex As Exception
            MsgBox("Error on listing report. Err: " & Err.Description)
            ' The recordset is closed on failure too. Rows added before the error stay in the
            ' list.
            Close_Records(tblEmailSyncTable)
            Exit Sub
        End Try

        Close_Records(tblEmailSyncTable)

        ' Sorting is restored once all rows are in, using a comparer on column 0.
        ListEmailIntegration.Sorting = System.Windows.Forms.SortOrder.Ascending
        'Using ListViewItemComparer it will sort a specific column
        ListEmailIntegration.ListViewItemSorter = New MyListComparer.ListViewItemComparer(0)
        ListEmailIntegration.Sort()

    End Sub

    Private Sub frmEmailIntegrationReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The filter defaults to one month before the current time each time the form loads.
        dEmailIngrationStartFilter.Value = DateAdd(DateInterval.Month, -1, Now())

    End Sub

    Private Sub ListEmailIntegration_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListEmailIntegration.ColumnClick
        ' Each click sorts ascending by the clicked column's index. This handler never switches to
        ' descending.
        ListEmailIntegration.Sorting = System.Windows.Forms.SortOrder.Ascending
        'Using ListViewItemComparer it will sort a specific column
        ListEmailIntegration.ListViewItemSorter = New MyListComparer.ListViewItemComparer(e.Column)
        ListEmailIntegration.Sort()
    End Sub

    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click

        Dim EnumDeletion As GlobalVariables.eCopyMove
        Dim Filename As String
        Dim ExportFailed As Boolean = False


        ' Export works from the ListView rows, not from the table.
        If ListEmailIntegration.Items.Count = 0 Then
            MsgBox("There is nothing listed to export.")
            Exit Sub
        End If
        Dim SaveFileDialog As New System.Windows.Forms.SaveFileDialog
        SaveFileDialog.ShowDialog()

        ' Cancelling the dialog leaves FileName empty.
        If Len(SaveFileDialog.FileName) = 0 Then
            Exit Sub
        End If

        ' From here on, any runtime error jumps to TheError. That handler marks the export as
        ' failed and resumes at CloseExport, so the writer is still closed and the success message
        ' is skipped.
        On Error GoTo TheError


        ' The extension check ignores case. For example, "log.CSV" is kept as is, "log" becomes
        ' "log.csv", and "log.txt" becomes "log.txt.csv".
        If UCase(Microsoft.VisualBasic.Right(SaveFileDialog.FileName, 4)) = ".CSV" Then
            Filename = SaveFileDialog.FileName
        Else
            Filename = SaveFileDialog.FileName & ".csv"
        End If


        Dim cexport As System.IO.TextWriter
        cexport = New System.IO.StreamWriter(Filename)

        Dim Lvlitem As System.Windows.Forms.ListViewItem
        Dim i As Integer, Record As String = ""

        'Write the Headers.
        For i = 0 To ListEmailIntegration.Columns.Count - 1
            If Record.Length = 0 Then
                Record = ListEmailIntegration.Columns.Item(i).Text
            Else
                ' Fields are joined with tabs even though the file ends in .csv. The first field
                ' has no leading tab.
                Record = Record & vbTab & ListEmailIntegration.Columns.Item(i).Text
            End If
        Next
        cexport.WriteLine(Record)
        Record = ""


        For Each Lvlitem In ListEmailIntegration.Items
            For i = 0 To ListEmailIntegration.Columns.Count - 1
                If Record.Length = 0 Then
                    ' SubItems(0) is the item's own text. Each item needs one sub-item per column,
                    ' or indexing fails and control goes to TheError.
                    Record = Lvlitem.SubItems(i).Text
                Else
                    Record = Record & vbTab & Lvlitem.SubItems(i).Text
                End If
            Next
            cexport.WriteLine(Record)
            Record = ""
        Next

CloseExport:
        ' cexport can be Nothing if the StreamWriter constructor raised the error.
        If cexport IsNot Nothing Then cexport.Close()


        If Not ExportFailed Then MsgBox("Done exporting email integration report. The CSV file is TAB delimited. ")

        Exit Sub


TheError:
        MsgBox("Error on saving email integration report to file. Error: " & Err.Description)
        ExportFailed = True
        ' Resume clears the error and continues at the close step.
        Resume CloseExport

    End Sub


    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button1.Click
        ' The user must confirm before anything is deleted.
        Dim conf = MsgBox("Do you want to clear the integration report?", MsgBoxStyle.YesNo)
        If conf = MsgBoxResult.No Then
            Exit Sub
        End If

        If GlobalVariables.frmMainInterface.txtEmailMatchupDatabase.Text.Length = 0 Then
            MsgBox("There is no Email Log integration available to clear.")
            Exit Sub
        End If

        Dim tblEmailSyncTable As New ADODB.Recordset
        Dim sSQL As String

        ' The statement has no WHERE clause, so it removes every row regardless of the date
        ' filter.
        sSQL = "Delete * from " & GlobalVariables.frmMainInterface.txtEmailMatchupDatabase.Text

        Act_On_Records(sSQL, 3, tblEmailSyncTable)

        ' The list is emptied to match the cleared table.
        ListEmailIntegration.Items.Clear()
        MsgBox("Email Integration Log Cleared")
    End Sub
End Class
