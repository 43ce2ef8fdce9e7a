' Handles menu and button events on the main form's email tools and email parsing strategy pages.
' The report and clear actions read or delete rows of the matchup table named in
' txtEmailMatchupDatabase, and bolTemporary_License blocks them. Selecting a row in
' ListACTFieldMatch stores it in Current_Email_Parsing_Field. The context-menu handlers then edit
' that row's sub-item columns in place: 1 search label, 2 end label, 3 action, 4 default and 5
' no-overwrite. Most edit handlers do nothing else while bolFirstTimeUp is set; otherwise they
' store the Boolean from Check_If_User_Can_Modify_Settings in a change flag that the copy-settings
' handler reads before saving.
Imports Sync_Twenty_Ten.Registry_Routines
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Second field list; the export writes its rows when the parsing-strategy menu was opened on
    ''' this control.
    ''' </summary>
    Friend WithEvents ListOpportunityFields As System.Windows.Forms.ListView

    ''' <summary>
    ''' Row last selected in ListACTFieldMatch, which every parsing-strategy menu action edits; it
    ''' stays set after the selection is cleared, because the selection handler assigns only when a
    ''' row is selected.
    ''' </summary>
    Private Current_Email_Parsing_Field As ListViewItem
    ''' <summary>
    ''' Calendar mashup row that the multi-user category action marks; before use it is checked for
    ''' Nothing and for still belonging to a list.
    ''' </summary>
    Private Current_Calendar_Mashup_User As ListViewItem

    ''' <summary>
    ''' Writes a tab-separated text report of matchup rows with iActionTaken = 4, one line per
    ''' distinct address, then opens the file; it needs a table name and a licensed copy.
    ''' </summary>
    Private Sub MenuItem194_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem194.Click

        If txtEmailMatchupDatabase.Text.Length = 0 Then
            MsgBox("Email Matchup Database does not exist. Exiting.")
            Exit Sub
        End If

        If bolTemporary_License Then
            MsgBox("This tool is only available with the licensed version.")
            Exit Sub
        End If

        Dim oRecordset As New ADODB.Recordset
        Dim strSQL As String
        Dim strTMPFileName As String
        Dim LastEmailAddress As String
        Dim writer As IO.StreamWriter
        Dim msg As String

        strTMPFileName = ""
        LastEmailAddress = ""
        ' Sorting by Email_Address lets the loop below drop repeats by comparing each row only
        ' with the previous one.
        strSQL = "SELECT ID, Email_Address, Email_Address_Sender_Name, InboxItem " & _
                    " FROM " & txtEmailMatchupDatabase.Text & _
                    " WHERE (iActionTaken = " & 4 & ")" & _
                    " ORDER BY Email_Address;"

        ' Open_Records must return 1 for success; any other value jumps to the shared cleanup.
        If Open_Records(strSQL, ADODB.CursorLocationEnum.adUseClient, "Generating Non-Matched Report", oRecordset) <> 1 Then
            MsgBox("Failed to Open Email Matchup Database. Exiting....")
            GoTo ExitThisFunction
        End If

        Dim intFileCounter As Integer
        intFileCounter = 0
        ' Picks the first unused name RepUnm0.txt, RepUnm1.txt and so on in Working_Directory, so
        ' earlier reports are kept; with RepUnm0 and RepUnm1 present, the report goes to
        ' RepUnm2.txt.
        strTMPFileName = Working_Directory & "RepUnm" & intFileCounter & ".txt"
        Do While System.IO.File.Exists(strTMPFileName)
            intFileCounter = intFileCounter + 1
            strTMPFileName = Working_Directory & "RepUnm" & intFileCounter & ".txt"
        Loop

        If oRecordset.BOF = False Then
            oRecordset.MoveFirst()
        End If

        ' An empty result skips creating the writer, so the Close in the cleanup throws and the
        ' Try there absorbs it.
        If oRecordset.RecordCount = 0 Then GoTo ExitThisFunction
        writer = New System.IO.StreamWriter(strTMPFileName, False)
        LastEmailAddress = ""
        Do While Not oRecordset.EOF
            ' The comparison ignores case because LastEmailAddress holds the uppercased address;
            ' "A@x" then "a@x" gives one line, keeping the first row's sender name and inbox flag.
            If LastEmailAddress <> UCase(oRecordset.Fields("Email_Address").Value) Then
                ' The Boolean InboxItem becomes the third column, Y or N.
                If oRecordset.Fields("InboxItem").Value Then
                    msg = "Y"
                Else
                    msg = "N"
                End If
                writer.WriteLine(oRecordset.Fields("Email_Address").Value & vbTab & _
                                 oRecordset.Fields("Email_Address_Sender_Name").Value & vbTab & msg)
                LastEmailAddress = UCase(oRecordset.Fields("Email_Address").Value)
            End If
            oRecordset.MoveNext()
        Loop

' Cleanup runs on every path: the writer close is guarded because the writer may never have been
' created, and the recordset is released before the file is opened.
ExitThisFunction:
        Try
            writer.Close()
        Catch ex As Exception
            Err.Clear()
        End Try
        Call Close_Records(oRecordset)

        ' Startup the file.
        Open_File_For_Execution(strTMPFileName, "")

    End Sub

    ''' <summary>
    ''' Deletes every row of the named matchup table with one statement run through Act_On_Records;
    ''' only Yes proceeds, while No and Cancel both return. Unlike the report, an empty table name
    ''' exits without a message.
    ''' </summary>
    Private Sub MenuItem196_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem196.Click
        Dim intRes As MsgBoxResult
        If bolTemporary_License Then
            MsgBox("This tool is only available with the licensed version.")
            Exit Sub
        End If

        If txtEmailMatchupDatabase.Text.Length = 0 Then Exit Sub

        intRes = MsgBox("This action will delete all the unmatched records. Do you wan to continue?", MsgBoxStyle.YesNoCancel)
        If intRes = MsgBoxResult.Cancel Or intRes = MsgBoxResult.No Then Exit Sub

        Dim oTmpRecordset As New ADODB.Recordset
        Dim strSQL As String

        strSQL = "Delete * from " & txtEmailMatchupDatabase.Text
        Call Act_On_Records(strSQL, "Clear Match Database", oTmpRecordset)
        Call Close_Records(oTmpRecordset)
        MsgBox("Unmatched Database Records Cleared.")
    End Sub

    ''' <summary>
    ''' Opens the unmatched-email matching dialog modally; licensed copies only.
    ''' </summary>
    Private Sub MenuItem198_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem198.Click

        If bolTemporary_License Then
            MsgBox("This tool is only available with the licensed version.")
            Exit Sub
        End If
        ' Match up field
        Dim frm As New frmAddUnmatchedEmails
        frm.ShowDialog()

    End Sub
    ''' <summary>
    ''' Flips the menu check and stores the new state as registry setting 120; ignored while
    ''' bolFirstTimeUp is set.
    ''' </summary>
    Private Sub MenuItem199_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem199.Click
        If bolFirstTimeUp Then Exit Sub

        If MenuItem199.Checked Then
            MenuItem199.Checked = False
            Call Set_Registry_Data(120, False)
        Else
            MenuItem199.Checked = True
            Call Set_Registry_Data(120, True)
        End If
    End Sub

    Private Sub MakeThisMultiUserCategoryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MakeThisMultiUserCategoryToolStripMenuItem.Click
        Dim item As ListViewItem
        ' At most one row may carry "Y" in column 3. All rows are cleared first and then the
        ' current row is marked; with no row picked since the list was filled, nothing changes.
        If Current_Calendar_Mashup_User Is Nothing OrElse Current_Calendar_Mashup_User.ListView Is Nothing Then Exit Sub
        For Each item In ListCalendarMashup.Items
            item.SubItems(3).Text = ""
        Next

        Current_Calendar_Mashup_User.SubItems(3).Text = "Y"

    End Sub

    ''' <summary>
    ''' Removes the calendar mashup table, then resets the processing filter to ConvertAllContacts
    ''' so the removed table is no longer the selected filter.
    ''' </summary>
    Private Sub MenuItem200_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem200.Click

        Call Remove_Calendar_Mashup_Table()

        ComboConversionType.SelectedIndex = ContactFilterType.ConvertAllContacts
        MsgBox("Calendar Mashup Table Removed. To recreate it, re-select it from the processing filter.")


    End Sub

    Private Sub Button59_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button59.Click
        Dim frm As New frmEmailIntegrationReport
        frm.ShowDialog()

    End Sub

    ''' <summary>
    ''' The handler name says Button60, but it handles btnSelectLimitedAccess.Click and shows the
    ''' limited-access selection form modally.
    ''' </summary>
    Private Sub Button60_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectLimitedAccess.Click
        Dim frm As New frmSelectLimitedAccess
        frmSelectLimitedAccess.ShowDialog()
    End Sub

    Private Sub ComboSyncLimitedAccessType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub txtSyncLimitedAccessID_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSyncLimitedAccessID.TextChanged

    End Sub

    ''' <summary>
    ''' Edits to this box set the sync change flag bolUserSettingSyncChanged, not
    ''' bolUserSettingsChanged.
    ''' </summary>
    Private Sub txtSyncContactCreateLimitedAccess_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSyncContactCreateLimitedAccess.TextChanged
        If bolFirstTimeUp Then Exit Sub
        bolUserSettingSyncChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub Label120_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblBouncedEmailUserSetting.Click

    End Sub

    Private Sub txtInboxActionsSetFieldID_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtInboxActionsSetFieldID.TextChanged

    End Sub

    Private Sub grpEmailParsingStrategy_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grpEmailParsingStrategy.Enter

    End Sub

    Private Sub TabPage29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPage29.Click

    End Sub

    ''' <summary>
    ''' Shows the Tag of Current_Email_Parsing_Field, the row that the SelectedIndexChanged handler
    ''' last stored.
    ''' </summary>
    Private Sub ListACTFieldMatch_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListACTFieldMatch.DoubleClick
        MsgBox("Current Email Parsing Tag: " & Current_Email_Parsing_Field.Tag)
    End Sub

    Private Sub ListACTFieldMatch_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListACTFieldMatch.SelectedIndexChanged
        ' Assigns only when a row is selected, so deselecting keeps the previous row as the
        ' current one.
        If ListACTFieldMatch.SelectedItems.Count > 0 Then Current_Email_Parsing_Field = ListACTFieldMatch.SelectedItems(0)

    End Sub

    ''' <summary>
    ''' Clears all five parsing columns of the current row and leaves column 0, the field name,
    ''' intact.
    ''' </summary>
    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click
        If Current_Email_Parsing_Field Is Nothing Then
            MsgBox("You must first select a field.")
            Exit Sub
        End If

        Current_Email_Parsing_Field.SubItems(1).Text = "" ' Search Label
        Current_Email_Parsing_Field.SubItems(2).Text = "" ' END label default = EOL
        Current_Email_Parsing_Field.SubItems(3).Text = "" ' Action
        Current_Email_Parsing_Field.SubItems(4).Text = "" ' Default
        Current_Email_Parsing_Field.SubItems(5).Text = "" ' If field contains data, don't overwrite.
        ' The row is already cleared before the permission check runs, and its result only sets
        ' the flag; unlike the set-default handlers, it does not block the edit.
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()

    End Sub

    Private Sub StringActionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StringActionToolStripMenuItem.Click

    End Sub

    Private Sub CapitalizeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CapitalizeToolStripMenuItem.Click
        If Current_Email_Parsing_Field Is Nothing Then
            MsgBox("You must first select a field.")
            Exit Sub
        End If
        ' Column 3 holds the string action, and the exact text stored here (Capitalize, lowercase,
        ' UPPERCASE or Remove Spaces) is what the export writes out.
        Current_Email_Parsing_Field.SubItems(3).Text = "Capitalize"
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()


    End Sub

    Private Sub LowercaseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LowercaseToolStripMenuItem.Click
        If Current_Email_Parsing_Field Is Nothing Then
            MsgBox("You must first select a field.")
            Exit Sub
        End If
        ' Same pattern as Capitalize, storing "lowercase" in column 3.
        Current_Email_Parsing_Field.SubItems(3).Text = "lowercase"
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()

    End Sub

    Private Sub UPPERCASEToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UPPERCASEToolStripMenuItem.Click
        If Current_Email_Parsing_Field Is Nothing Then
            MsgBox("You must first select a field.")
            Exit Sub
        End If
        ' Same pattern, storing "UPPERCASE" in column 3.
        Current_Email_Parsing_Field.SubItems(3).Text = "UPPERCASE"
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()

    End Sub

    Private Sub RemoveSpacesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveSpacesToolStripMenuItem.Click
        If Current_Email_Parsing_Field Is Nothing Then
            MsgBox("You must first select a field.")
            Exit Sub
        End If
        ' Same pattern, storing "Remove Spaces" in column 3.
        Current_Email_Parsing_Field.SubItems(3).Text = "Remove Spaces"
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()

    End Sub

    ''' <summary>
    ''' Subject-line edits mark user settings as changed once first-time setup is over.
    ''' </summary>
    Private Sub txtSubjectLineMatch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSubjectLineMatch.TextChanged
        If bolFirstTimeUp Then Exit Sub
        bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    ''' <summary>
    ''' Changing the duplicate action also marks user settings as changed.
    ''' </summary>
    Private Sub ComboDuplicateAction_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboDuplicateAction.SelectedIndexChanged
        If bolFirstTimeUp Then Exit Sub
        bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub mnuEmailParsingStrategy_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles mnuEmailParsingStrategy.Opening

    End Sub

    ''' <summary>
    ''' Opens the parsing test window without blocking, seeded with the current match field index
    ''' and subject-line text; bolFirstTimeTest is True only while those two controls are set and is
    ''' False again before Show.
    ''' </summary>
    Private Sub Button60_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button60.Click
        Dim frm As New frmTestEmailParsingStrategy
        frm.bolFirstTimeTest = True
        frm.ComboEmailMatchField.SelectedIndex = ComboParseEmailFieldMatch.SelectedIndex
        frm.txtSubjectLineMatch.Text = txtSubjectLineMatch.Text

        frm.bolFirstTimeTest = False
        frm.Show()
    End Sub

    ''' <summary>
    ''' Prompts for the search label, prefilled with the current one. InputBox returns an empty
    ''' string for Cancel, so an empty answer leaves the row unchanged. Saving also sets the end
    ''' label to EOL.
    ''' </summary>
    Private Sub AddEditToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddEditToolStripMenuItem.Click
        Dim msg As String
        ' Add/Edit the search label
        If Current_Email_Parsing_Field Is Nothing Then
            MsgBox("You must first select a field.")
            Exit Sub
        End If

        ' Here the permission result only sets the flag and does not block the edit, unlike the
        ' default and end-label handlers.
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()

        msg = InputBox("Label to search on Email: ", "Enter label to search on Email", Current_Email_Parsing_Field.SubItems(1).Text)
        If msg.Length = 0 Then Exit Sub

        Current_Email_Parsing_Field.SubItems(1).Text = msg
        Current_Email_Parsing_Field.SubItems(2).Text = "EOL"

        ' Existing defaults are kept: a row whose column 4 reads "Unknown" keeps it, while an
        ' empty column 4 becomes [DNIT].
        If Len(Current_Email_Parsing_Field.SubItems(4).Text) = 0 Then
            Current_Email_Parsing_Field.SubItems(4).Text = "[DNIT]"
        End If

    End Sub

    Private Sub AddEditSearchLabelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddEditSearchLabelToolStripMenuItem.Click

    End Sub

    ''' <summary>
    ''' Resets the row to the default strategy. The search label becomes the field name plus a
    ''' colon, so a field named Phone gets "Phone:". The end label becomes EOL and column 5 becomes
    ''' No, while columns 3 and 4 stay as they are.
    ''' </summary>
    Private Sub SetDefaultToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetDefaultToolStripMenuItem.Click
        If Current_Email_Parsing_Field Is Nothing Then
            MsgBox("You must first select a field.")
            Exit Sub
        End If
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        ' Exits when the flag is False; during first-time setup the flag is not recomputed, so the
        ' reset applies only if it was already True.
        If bolUserSettingsChanged = False Then Exit Sub

        Current_Email_Parsing_Field.SubItems(1).Text = Current_Email_Parsing_Field.SubItems(0).Text & ":"
        Current_Email_Parsing_Field.SubItems(2).Text = "EOL"
        Current_Email_Parsing_Field.SubItems(5).Text = "No"
    End Sub

    ''' <summary>
    ''' Prompts for the end label, prefilled with the current one; an empty or cancelled answer
    ''' keeps it. Uses the same permission gate as the set-default handler.
    ''' </summary>
    Private Sub AddEditToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddEditToolStripMenuItem1.Click
        Dim msg As String

        ' Add/Edit END label
        If Current_Email_Parsing_Field Is Nothing Then
            MsgBox("You must first select a field.")
            Exit Sub
        End If
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolUserSettingsChanged = False Then Exit Sub


        msg = InputBox("End Label to search on Email: ", "Enter END label to search on Email", Current_Email_Parsing_Field.SubItems(2).Text)
        If msg.Length = 0 Then Exit Sub

        Current_Email_Parsing_Field.SubItems(2).Text = msg


    End Sub

    ''' <summary>
    ''' Resets only the end label to EOL, behind the same permission gate.
    ''' </summary>
    Private Sub SetDefaultEndOfLineToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetDefaultEndOfLineToolStripMenuItem.Click
        If Current_Email_Parsing_Field Is Nothing Then
            MsgBox("You must first select a field.")
            Exit Sub
        End If
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolUserSettingsChanged = False Then Exit Sub

        Current_Email_Parsing_Field.SubItems(2).Text = "EOL"
    End Sub

    ''' <summary>
    ''' Shows the activities-database tool window without blocking.
    ''' </summary>
    Private Sub MenuItem77_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem77.Click
        Dim frm As New frmToolsListActivitiesDatabase
        frmToolsListActivitiesDatabase.Show()

    End Sub


    ''' <summary>
    ''' Opens frmCopyUserSettings with the selected user as the source and the other checked users
    ''' as destinations; pending database and user setting changes are saved before the dialog
    ''' opens.
    ''' </summary>
    Private Sub MenuItem141_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem141.Click
        ' Parameter 1 = Source User
        Dim frm As New frmCopyUserSettings
        Dim item2, item As ListViewItem
        If Current_User Is Nothing Then
            MsgBox("You must select a user first.", , "torvolio Sync")
            Exit Sub
        End If

        If bolDatabaseSettingsChanged Then Call Update_ALL_Database_Settings()

        ' Any of the three user-level change flags triggers one save of all user settings.
        If bolUserSettingsChanged Or bolUserSettingSyncChanged Or bolUserSettingBodyTextChanged Then
            Call Update_All_User_Settings("PreConvert1")
        End If

        frm.txtACTUser.Text = Current_User.Text
        ' The user id is item 1 of the coded string held in the Tag.
        frm.txtACTUserID.Text = Get_Item_From_Coded_String(Current_User.Tag, 1)

        ' The destination list gets every checked user except the source, and each item's Tag
        ' holds only the id taken from the coded string.
        For Each item In ListUsers.CheckedItems
            If item.Text <> Current_User.Text Then
                item2 = frm.ListDestinationUsers.Items.Add(item.Text)
                item2.Tag = Get_Item_From_Coded_String(item.Tag, 1)
            End If
        Next

        ' Widens the single column to the list width less 5 pixels.
        frm.ListDestinationUsers.Columns(0).Width = frm.ListDestinationUsers.Width - 5
        frm.ShowDialog()


    End Sub

    ''' <summary>
    ''' Attachment and body-text options mark database settings as changed, which the copy-settings
    ''' handler saves before copying.
    ''' </summary>
    Private Sub CheckBox6_CheckedChanged_3(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEmailAttachmentsAtBeginningOfText.CheckedChanged
        If bolFirstTimeUp Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub chkEmailAttachmentsExcludeList_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEmailAttachmentsExcludeList.CheckedChanged
        If bolFirstTimeUp Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub txtEmailAttachmentsExcludeList_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEmailAttachmentsExcludeList.TextChanged
        If bolFirstTimeUp Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub chkEmailBodyTextAddToFrom_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEmailBodyTextAddToFrom.CheckedChanged
        If bolFirstTimeUp Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    ''' <summary>
    ''' Exports every row of the list the menu was opened on, one line per row, with fields joined
    ''' by -:::- markers; the DefaultExt is .txt despite the menu name.
    ''' </summary>
    Private Sub ExportToCSVToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToCSVToolStripMenuItem.Click
        Dim dlgSave As New SaveFileDialog
        Try
            dlgSave.DefaultExt = ".txt"
            dlgSave.AutoUpgradeEnabled = True
            ' A cancelled dialog leaves FileName empty, so the export below is skipped.
            dlgSave.ShowDialog()
        Catch ex As Exception
            MsgBox("Error: Error on ShowDialog. File system cannot be accessed. Restart torvolio Sync.")
            Err.Clear()
            Exit Sub
        End Try

        If Len(dlgSave.FileName) > 0 Then
            Dim counter As Integer = 0

            Dim item As ListViewItem
            Try
                ' Fixed file number 1 is used for open, write and close; the VB WriteLine writes
                ' each string wrapped in double quotes.
                FileOpen(1, dlgSave.FileName, OpenMode.Output)
            Catch ex As Exception
                MsgBox("Failed to Open output file " & dlgSave.FileName)
                FileClose(1)
                Exit Sub
            End Try

            ' Rows are written from the list that the menu was opened on.
            Select Case mnuEmailParsingStrategy.SourceControl.Name
                ' Each line holds a marker, the item text, the Tag, then sub-items 0 to 5;
                ' sub-item 0 is the item text again, so it appears twice.
                Case "ListACTFieldMatch"
                    For Each item In ListACTFieldMatch.Items
                        WriteLine(1, "-:::-" & item.Text & "-:::-" & item.Tag & "-:::-" & _
                                  item.SubItems(0).Text & "-:::-" & item.SubItems(1).Text & "-:::-" & _
                                  item.SubItems(2).Text & "-:::-" & item.SubItems(3).Text & "-:::-" & _
                                  item.SubItems(4).Text & "-:::-" & item.SubItems(5).Text & "-:::-")

                    Next

                ' Same layout for ListOpportunityFields; if the menu was opened on any other
                ' control, the output file is created but left empty.
                Case "ListOpportunityFields"
                    For Each item In ListOpportunityFields.Items
                        WriteLine(1, "-:::-" & item.Text & "-:::-" & item.Tag & "-:::-" & _
                                  item.SubItems(0).Text & "-:::-" & item.SubItems(1).Text & "-:::-" & _
                                  item.SubItems(2).Text & "-:::-" & item.SubItems(3).Text & "-:::-" & _
                                  item.SubItems(4).Text & "-:::-" & item.SubItems(5).Text & "-:::-")

                    Next
            End Select

            FileClose(1)
            MsgBox("Export Done")
        End If
    End Sub

    ''' <summary>
    ''' Loads inbox email into the integration dialog, then shows it modally; Button31 does the same
    ''' with sent items.
    ''' </summary>
    Private Sub Button30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button30.Click
        Dim frm As New frmIntegrateInbox
        frm.Display_Inbox_Email_On_Screen()
        frm.ShowDialog()
    End Sub

    Private Sub Button31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button31.Click
        Dim frm As New frmIntegrateInbox
        frm.Display_Send_ItemsOn_Screen()
        frm.ShowDialog()
    End Sub
End Class
