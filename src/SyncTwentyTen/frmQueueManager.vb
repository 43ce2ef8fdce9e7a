''' <summary>
''' Shows each enabled user as a row in a list, where the row order is that user's place in the
''' processing queue, and writes that order and two frequency counters back to the Users table. The
''' load handler fills the rows and puts each user's ID in the row's Tag. The move buttons swap
''' neighbouring rows, and the menu items edit the counter columns. CurrentSelection and
''' bolQueueChanges carry state between these handlers, and Save_Settings saves the current list
''' order, while closing the form offers to save any unsaved changes.
''' </summary>
Public Class frmQueueManager

    ''' <summary>
    ''' Last row the user selected. It is updated when the selection changes and by the counter menu
    ''' items, and the move buttons replace it. Clearing the selection leaves the old row here.
    ''' </summary>
    Dim CurrentSelection As ListViewItem = Nothing
    ''' <summary>
    ''' Set by every move or counter edit and cleared only when Save_Settings finishes its loop.
    ''' </summary>
    Dim bolQueueChanges As Boolean = False

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

        If bolQueueChanges = True Then
            Dim Answer = MsgBox("You have not saved the changes you made to the processing queue. Do you want to SAVE your changes?", MsgBoxStyle.YesNo)
            If Answer = MsgBoxResult.Yes Then
                Save_Settings()
                ' Save_Settings returns without clearing the flag when the Users records cannot be
                ' opened, so a flag that is still set means the save failed and the form stays
                ' open.
                If bolQueueChanges = True Then
                    MsgBox("Changes could not be saved.")
                    Exit Sub
                End If
                MsgBox("Changes Saved.")
            End If
        End If

        Me.Close()
    End Sub

    Private Sub ListUsers_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListUsers.SelectedIndexChanged

        If ListUsers.SelectedItems.Count > 0 Then

            CurrentSelection = ListUsers.SelectedItems(0)

        End If

    End Sub

    Private Sub btnMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveUp.Click

        If CurrentSelection Is Nothing Then
            MsgBox("You must select a user to move.")
            Exit Sub
        End If

        Dim ItemUp As ListViewItem

        ' The flag is set before the bounds check, so it is raised even when no swap happens.
        bolQueueChanges = True

        If CurrentSelection.Index > 0 Then

            Dim SelectedIndex As Integer = CurrentSelection.Index
            ItemUp = ListUsers.Items(SelectedIndex - 1)

            'Move them
            If ItemUp.Tag <> CurrentSelection.Tag Then

                ' Writing the clone into the upper slot first takes ItemUp out of the list, which
                ' is what lets ItemUp go into the lower slot next. For example, with the selection
                ' at index 3, the rows at 2 and 3 trade places and CurrentSelection becomes the
                ' clone at 2.
                ListUsers.Items(SelectedIndex - 1) = CurrentSelection.Clone
                ListUsers.Items(SelectedIndex) = ItemUp

                'Mark Selection index - 1
                CurrentSelection = ListUsers.Items(SelectedIndex - 1)

                ' Keeping the moved row selected and focused lets repeated clicks keep moving the
                ' same user.
                CurrentSelection.Selected = True
                ListUsers.Items(SelectedIndex - 1).Selected = True
                ListUsers.Focus()

            End If

        End If

    End Sub

    Private Sub btnMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveDown.Click

        If CurrentSelection Is Nothing Then
            MsgBox("You must select a user to move.")
            Exit Sub
        End If

        Dim ItemDown As ListViewItem

        bolQueueChanges = True

        ' The last row cannot move down. The swap below mirrors the one in btnMoveUp_Click.
        If CurrentSelection.Index < ListUsers.Items.Count - 1 Then

            Dim SelectedIndex As Integer = CurrentSelection.Index
            ItemDown = ListUsers.Items(SelectedIndex + 1)

            'Move them
            If ItemDown.Tag <> CurrentSelection.Tag Then

                ListUsers.Items(SelectedIndex + 1) = CurrentSelection.Clone
                ListUsers.Items(SelectedIndex) = ItemDown

                'Mark Selection index + 1
                CurrentSelection = ListUsers.Items(SelectedIndex + 1)

                CurrentSelection.Selected = True
                ListUsers.Items(SelectedIndex + 1).Selected = True
                ListUsers.Focus()

            End If

        End If

    End Sub


    Private Sub EverySyncToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EverySyncToolStripMenuItem.Click

        ' Only the first selected row is edited.
        If ListUsers.SelectedItems.Count = 0 Then Exit Sub

        Dim user_input As String = InputBox("Please enter the Frequency Counter.", "Enter Frequency Counter.")

        If Not IsNumeric(user_input) Then
            MsgBox("You must enter a numeric value.")
        Else
            ' Sub-item 1 is iFreqProcess and sub-item 2 is iFreqCount, so this resets the
            ' remaining count to the new frequency. The value is kept as text until it is saved.
            ListUsers.SelectedItems(0).SubItems(1).Text = user_input
            ListUsers.SelectedItems(0).SubItems(2).Text = user_input
            CurrentSelection = ListUsers.SelectedItems(0)
            bolQueueChanges = True
        End If

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Save_Settings()
        MsgBox("Queue Order Settings saved.")

    End Sub

    Private Sub Save_Settings()
        Dim SourceRecords As New ADODB.Recordset

        ' A return value other than 1 is treated as a failure to open.
        If Open_Records("Users", ADODB.CursorTypeEnum.adOpenDynamic, "Save Queue", SourceRecords) <> 1 Then
            Exit Sub
        End If

        For Each item As ListViewItem In ListUsers.Items

            ' Find searches forward from the current row, so the recordset is rewound before each
            ' user's lookup.
            If SourceRecords.BOF = False Then SourceRecords.MoveFirst()
            SourceRecords.Find("[ID] = " & item.Tag, 0, ADODB.SearchDirectionEnum.adSearchForward, Reflection.Missing.Value)
            ' EOF after Find means no record has this ID, and the row is skipped.
            If SourceRecords.EOF = False Then
                ' The 0-based list position becomes the queue order, so the top row stores 0. The
                ' load query sorts by iQueueOrder, so the next load shows the same order.
                SourceRecords.Fields("iQueueOrder").Value = item.Index
                ' Val reads the leading number in the text, and text with no leading digits is
                ' saved as 0.
                SourceRecords.Fields("iFreqProcess").Value = Val(item.SubItems(1).Text)
                SourceRecords.Fields("iFreqCount").Value = Val(item.SubItems(2).Text)
                SourceRecords.Update()
                SourceRecords.Requery()

            End If
        Next

        Close_Records(SourceRecords)

        bolQueueChanges = False

    End Sub

    Private Sub frmQueueManager_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim ConversionType As Integer

        Dim NewForm As New frmProcessingSelection(1)

        Dim ProcessRecordset As New ADODB.Recordset
        Dim NewItem As ListViewItem

        ' Any error shows a message and then resumes at EndRoutine, so the recordset is still
        ' closed.
        On Error GoTo Err_Routine

        Me.ListUsers.Items.Clear()

        Dim SQL As String = "Select ID, UserName, iQueueOrder, iFreqProcess, iFreqCount, dFreqLastDate, Conversion_Type, iLastSyncTotalMinutes" & _
                            " from Users Where ((Enabled) = true) ORDER BY iQueueOrder ASC;"

        Open_Records(SQL, ADODB.CursorTypeEnum.adOpenStatic, "Manage Queue", ProcessRecordset)

        ' With no enabled users the list stays empty.
        If ProcessRecordset.RecordCount = 0 Then
            MsgBox("There are no enabled users to manage in the queue.")
            Close_Records(ProcessRecordset)
            Exit Sub
        End If

        While ProcessRecordset.EOF = False

            ' The columns are user name, frequency, remaining count, last date, last sync minutes
            ' and conversion type.
            NewItem = ListUsers.Items.Add(ProcessRecordset("UserName").Value)
            NewItem.SubItems.Add(Check_For_DBNull_Number(ProcessRecordset.Fields("iFreqProcess")))
            NewItem.SubItems.Add(Check_For_DBNull_Number(ProcessRecordset.Fields("iFreqCount")))
            NewItem.SubItems.Add(Check_DBNull_Date_No_Value(ProcessRecordset.Fields("dFreqLastDate")))
            NewItem.SubItems.Add(Check_For_DBNull_Number(ProcessRecordset.Fields("iLastSyncTotalMinutes")))

            ConversionType = Check_For_DBNull_Number(ProcessRecordset.Fields("Conversion_Type"))
            ' Codes 0 to 6 map to labels. Any other code adds no sub-item, so the conversion
            ' column stays blank for that row.
            Select Case ConversionType
                Case 0
                    NewItem.SubItems.Add("Process All Contacts")
                Case 1
                    NewItem.SubItems.Add("Process Only Contacts with Calendar")
                Case 2
                    NewItem.SubItems.Add("Process Group")
                Case 3
                    NewItem.SubItems.Add("Process Only Enabled Tasks and Calendar")
                Case 4
                    NewItem.SubItems.Add("Private Calendar Sync")
                Case 5
                    NewItem.SubItems.Add("Integrate Emails Only")
                Case 6
                    NewItem.SubItems.Add("Calendar Mashup")
            End Select

            ' Both the move buttons and Save_Settings identify the user by this ID.
            NewItem.Tag = ProcessRecordset.Fields("ID").Value
            ProcessRecordset.MoveNext()

        End While

EndRoutine:

        Close_Records(ProcessRecordset)

        Exit Sub

Err_Routine:

        MsgBox("Error on display users for queue. Err: " & Err.Description)

        Resume EndRoutine


    End Sub

    Private Sub mnuFrequency_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles mnuFrequency.Opening

    End Sub

    Private Sub ChangeRemainCounterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChangeRemainCounterToolStripMenuItem.Click


        If ListUsers.SelectedItems.Count = 0 Then Exit Sub

        Dim user_input As String = InputBox("Please enter the Remain Counter.", "Enter remain counter.")

        If Not IsNumeric(user_input) Then
            MsgBox("You must enter a numeric value.")
        Else
            ' Unlike EverySyncToolStripMenuItem_Click, only the remaining count is changed.
            ListUsers.SelectedItems(0).SubItems(2).Text = user_input
            CurrentSelection = ListUsers.SelectedItems(0)
            bolQueueChanges = True
        End If

    End Sub
End Class
