' Handlers and loaders for the main form's round-robin user list, its email-parse ownership rule
' list, and several email-category and registry-backed menu settings. Most handlers only raise a
' shared "settings changed" flag, and only when bolFirstTimeUp is false, so values set while the
' form is being filled do not count as user edits. Display_Round_Robin_Users reads
' RoundRobinUserList for one form user, seeds it from the checked entries of ListUsers when it is
' empty, deletes rows whose user is now unchecked, and fills ListFormUsersRoundRobbin.
' Display_Form_Ownership_By_Value fills ListFormContactFieldListMatch from
' FormParseContactFieldList. Export writes that list to a text file as "-:::-" delimited lines,
' and Import reads those lines back with Get_Item_From_Coded_String.
Option Strict Off
Option Explicit On
Imports ADODB
Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so that MenuItem207_Click can attach to its Click event through a
    ''' Handles clause.
    ''' </summary>
    Friend WithEvents MenuItem207 As System.Windows.Forms.MenuItem

    Private Sub ListFormUsersRoundRobbin_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListFormUsersRoundRobbin.ColumnClick
        ' The list is sorted ascending with whatever comparer it already has, and then the
        ' comparer for the clicked column index is installed.
        ListFormUsersRoundRobbin.Sorting = SortOrder.Ascending
        ListFormUsersRoundRobbin.Sort()
        ListFormUsersRoundRobbin.ListViewItemSorter = New MyListComparer.ListViewItemComparer(e.Column)
    End Sub
    Private Sub ListFormUsersRoundRobbin_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles ListFormUsersRoundRobbin.ItemChecked
        ' Assigning Checked in code, as Display_Round_Robin_Users does from the Enabled field,
        ' also raises this event, so the guard keeps startup loading from counting as an edit.
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = True
        End If
    End Sub
    Private Sub ListFormUsersRoundRobbin_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListFormUsersRoundRobbin.SelectedIndexChanged
    End Sub

    Private Sub ChangeOrderNumberToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ChangeOrderNumberToolStripMenuItem.Click
        Dim strNum As String
        Dim lngCount As Integer
        If ListFormUsersRoundRobbin.SelectedItems.Count > 0 Then
            strNum = InputBox("Please enter the new order number.", "torvolio Sync")
            ' An empty answer, which includes pressing Cancel, leaves the list unchanged, and
            ' non-numeric text is ignored without a message.
            If Len(strNum) = 0 Then Exit Sub
            If IsNumeric(strNum) Then
                ' The first column holds the order number. The value is stored as typed with no
                ' uniqueness check, so "3.5" is accepted and two users can share the same number.
                ListFormUsersRoundRobbin.SelectedItems(0).Text = strNum
                bolUserSettingsChanged = True
            End If
        End If
    End Sub
    Private Sub SetAsLastToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SetAsLastToolStripMenuItem.Click
        Dim objEnum As IEnumerator
        Dim objItem As ListViewItem
        'First lets wipe out the last processed column on all items so just one is showing the last processed User ID
        If ListFormUsersRoundRobbin.SelectedItems.Count > 0 Then
            objEnum = ListFormUsersRoundRobbin.Items.GetEnumerator
            While objEnum.MoveNext
                objItem = objEnum.Current
                ' SubItems(2) is the last-processed column, which Display_Round_Robin_Users fills
                ' with "YES" when bolLastProcessed is true.
                objItem.SubItems(2).Text = ""
            End While
            ' Only the first selected item is marked, even when several items are selected.
            ListFormUsersRoundRobbin.SelectedItems(0).SubItems(2).Text = "YES"
            bolUserSettingsChanged = True
        End If
    End Sub

    Private Sub AddToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AddToolStripMenuItem.Click
        ' bolAdd and the button caption put the dialog in add mode. Nothing is read back here
        ' after ShowDialog returns.
        Dim objForm As New frmFormParseOwnershipFieldsToCompare
        objForm.bolAdd = True
        objForm.btnAddOrSave.Text = "Add"
        objForm.ShowDialog()
    End Sub
    Private Sub EditToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles EditToolStripMenuItem.Click
        ' Nothing happens when no rule is selected.
        If ListFormContactFieldListMatch.SelectedItems.Count = 0 Then Exit Sub
        Dim objForm As New frmFormParseOwnershipFieldsToCompare
        objForm.bolAdd = False
        objForm.btnAddOrSave.Text = "Save"
        ' The five columns are copied in the order Display_Form_Ownership_By_Value adds them:
        ' Operand1, Operand1Value, Operand2, Operand2Value and User_Act_Name.
        objForm.ComboOperand1.Text = ListFormContactFieldListMatch.SelectedItems(0).Text
        objForm.txtFieldValue1.Text = ListFormContactFieldListMatch.SelectedItems(0).SubItems(1).Text
        objForm.ComboOperand2.Text = ListFormContactFieldListMatch.SelectedItems(0).SubItems(2).Text
        objForm.txtFieldValue2.Text = ListFormContactFieldListMatch.SelectedItems(0).SubItems(3).Text
        objForm.ComboFormUser.Text = ListFormContactFieldListMatch.SelectedItems(0).SubItems(4).Text
        objForm.ShowDialog()
    End Sub
    Private Sub DeleteToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DeleteToolStripMenuItem.Click
        If ListFormContactFieldListMatch.SelectedItems.Count > 0 Then
            ' Only the list item is removed, and no table row is touched here. The flag records
            ' the change as unsaved.
            ListFormContactFieldListMatch.Items.Remove(ListFormContactFieldListMatch.SelectedItems(0))
            bolUserSettingsChanged = True
        End If
    End Sub

    Public Sub Display_Form_Ownership_By_Value(ByVal strIndexID As String)
        Dim strSQL As String
        Dim lngCount As Integer
        On Error GoTo Error_Handler
        ListFormContactFieldListMatch.Items.Clear()
        ' The sorter is removed so that rows are appended in recordset order, and the list is
        ' sorted once by the first column after loading.
        ListFormContactFieldListMatch.ListViewItemSorter = Nothing
        Dim rsTempForms As New Recordset
        ' Val turns the index text into a number, so only digits reach the SQL; for example
        ' "12abc" becomes 12 and "" becomes 0.
        strSQL = "Select * from FormParseContactFieldList Where ((Form_User_Index) = " & CStr(Val(strIndexID)) & ");"
        Call Open_Records(strSQL, ADODB.CursorLocationEnum.adUseServer, "Display Form Ownership By Value 1", rsTempForms)
        Do While Not rsTempForms.EOF
            With rsTempForms
                Dim objItem As ListViewItem
                objItem = ListFormContactFieldListMatch.Items.Add(.Fields("Operand1").Value)
                objItem.SubItems.Add(.Fields("Operand1Value").Value)
                objItem.SubItems.Add(.Fields("Operand2").Value)
                objItem.SubItems.Add(.Fields("Operand2Value").Value)
                objItem.SubItems.Add(.Fields("User_Act_Name").Value)
                ' The Tag keeps User_Act_ID, which Export writes as the sixth field of each line.
                objItem.Tag = .Fields("User_Act_ID").Value
                .MoveNext()
            End With
        Loop
        ListFormContactFieldListMatch.ListViewItemSorter = New MyListComparer.ListViewItemComparer(0)
        ListFormContactFieldListMatch.Sorting = SortOrder.Ascending
        ListFormContactFieldListMatch.Sort()
' This label is reached both normally and through Resume from the error handler, so the recordset
' is closed on both paths.
CleanUp:
        Call Close_Records(rsTempForms)
        Exit Sub
Error_Handler:
        Call PCRM_Status_Handling_Module("Error on display Form Ownership By Value. Err: " & Err.Description, True, 0)
        Resume CleanUp
    End Sub
    Public Sub Display_Round_Robin_Users(ByVal strUserIndex As String)
        Dim rsRound As Recordset
        Dim strSQL As String
        Dim lngCount As Integer
        Dim objItem As ListViewItem
        On Error GoTo Error_Handler
        ListFormUsersRoundRobbin.Items.Clear()
        ' With no checked users the list stays empty and the table is neither read nor seeded.
        If ListUsers.CheckedItems.Count = 0 Then Exit Sub
' After seeding, control jumps back here so that the new rows are read and displayed by the same
' code as existing rows.
Check_Again:
        rsRound = New Recordset
        strSQL = "Select * from RoundRobinUserList Where ((Form_User_Index) = " & CStr(Val(strUserIndex)) & ");"
        Call Open_Records(strSQL, ADODB.CursorLocationEnum.adUseServer, "Display Round Robin Users 1", rsRound)
        ' An empty table is seeded with one row for each checked user. Each row starts disabled
        ' and not last-processed, with OrderNumber counting up from 0; for example, three checked
        ' users get 0, 1 and 2.
        If rsRound.EOF Then
            Dim objItem2 As ListViewItem
            For Each objItem2 In ListUsers.CheckedItems
                With rsRound
                    .AddNew()
                    .Fields("Form_User_Index").Value = Val(strUserIndex)
                    .Fields("UserName").Value = objItem2.Text
                    ' The user ID is taken as item 2 of the ListUsers entry's coded Tag. The
                    ' reconciliation loop below compares the same item.
                    .Fields("ACTUserID").Value = Get_Item_From_Coded_String(objItem2.Tag, 2)
                    .Fields("Enabled").Value = False
                    .Fields("OrderNumber").Value = lngCount
                    .Fields("LastProcessed").Value = 0
                    .Fields("bolLastProcessed").Value = False
                    .Fields("Active").Value = False
                    .Update()
                    .Requery()
                End With
                lngCount = lngCount + 1
            Next
            Call Close_Records(rsRound)
            GoTo Check_Again
        End If
        ' Each row is matched to a ListUsers entry by user ID. A row whose user is found but
        ' unchecked is deleted and not shown, and a row with no matching entry is still shown.
        Do While Not rsRound.EOF
            With rsRound
                Dim objItem2 As ListViewItem
                For Each objItem2 In ListUsers.Items
                    If Get_Item_From_Coded_String(objItem2.Tag, 2) = .Fields("ACTUserID").Value Then
                        If Not objItem2.Checked Then
                            .Delete(AffectEnum.adAffectCurrent)
                            GoTo Next_Record
                        End If
                        Exit For
                    End If
                Next
                objItem = ListFormUsersRoundRobbin.Items.Add(.Fields("OrderNumber").Value)
                objItem.SubItems.Add(.Fields("UserName").Value)
                If .Fields("bolLastProcessed").Value = True Then
                    objItem.SubItems.Add("YES")
                Else
                    objItem.SubItems.Add("")
                End If
                ' The Tag is rebuilt in the coded format with ID as item 1 and ACTUserID as item
                ' 2, so index 2 compares alike against ListUsers tags in MenuItem205_Click.
                objItem.Tag = "-:::-" & .Fields("ID").Value & "-:::-" & .Fields("ACTUserID").Value & "-:::-"
                ' Setting Checked here raises ItemChecked.
                objItem.Checked = .Fields("Enabled").Value
            End With
' Deleted rows jump here so that MoveNext still advances past them.
Next_Record:
            rsRound.MoveNext()
        Loop
CleanUp:
        Call Close_Records(rsRound)
        Exit Sub
Error_Handler:
        Call PCRM_Status_Handling_Module("Error on display Round Robin Users. Err: " & Err.Description, True, 0)
        Resume CleanUp
    End Sub

    Private Sub ExportToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExportToolStripMenuItem.Click
        Dim dlgSave As New SaveFileDialog
        Dim strMessage As String
        Dim objItem As ListViewItem
        ' The result of ShowDialog is not checked. A cancelled dialog leaves FileName empty, which
        ' the length test below catches.
        dlgSave.DefaultExt = ".txt"
        dlgSave.ShowDialog()
        Dim lngLineCount As Integer
        If Len(dlgSave.FileName) > 0 Then
            lngLineCount = 0
            Try
                ' File number 1 is hard-coded here and in Import. The Catch closes it and leaves
                ' before anything is written.
                FileOpen(1, dlgSave.FileName, OpenMode.Output)
            Catch ex As Exception
                MsgBox("Failed to Open output file " & dlgSave.FileName)
                FileClose(1)
                Exit Sub
            End Try
            For Each objItem In ListFormContactFieldListMatch.Items
                ' Each rule becomes one line of six fields: the five columns, then the Tag.
                ' WriteLine wraps the string in double quotes, and the leading and trailing
                ' "-:::-" keep those quotes outside the six delimited fields.
                WriteLine(1, "-:::-" & objItem.Text & "-:::-" & objItem.SubItems(1).Text & "-:::-" & objItem.SubItems(2).Text & "-:::-" & objItem.SubItems(3).Text & "-:::-" & objItem.SubItems(4).Text & "-:::-" & objItem.Tag & "-:::-")
            Next
            FileClose(1)
            MsgBox("Export Done")
        End If
    End Sub
    Private Sub ImportToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ImportToolStripMenuItem.Click
        'Prompt the user
        Dim dlgOpen As New OpenFileDialog
        Dim objResult As MsgBoxResult
        Dim strLine As String
        Dim objItem As ListViewItem
        objResult = MsgBox("Importing a file will reset all your fields for the Email Parse Ownership. Do you want to continue?", MsgBoxStyle.YesNoCancel)
        ' Any answer other than Yes, including Cancel, leaves the list as it was.
        If objResult <> MsgBoxResult.Yes Then Exit Sub
        ' The list is cleared before the file is chosen, so cancelling the file dialog afterwards
        ' still leaves it empty.
        ListFormContactFieldListMatch.Items.Clear()
        dlgOpen.AutoUpgradeEnabled = True
        dlgOpen.DefaultExt = ".txt"
        dlgOpen.ShowDialog()
        Dim lngLineCount As Integer
        If Len(dlgOpen.FileName) > 0 Then
            lngLineCount = 0
            Try
                FileOpen(1, dlgOpen.FileName, OpenMode.Input)
            Catch ex As Exception
                MsgBox("Failed to Open input file " & dlgOpen.FileName)
                FileClose(1)
                Exit Sub
            End Try
            ' Each line becomes one item: coded items 1 to 5 fill the columns and item 6 becomes
            ' the Tag, matching the layout Export writes.
            Do While Not EOF(1) 'Read in the entire input file adding each line to the list
                strLine = LineInput(1)
                objItem = ListFormContactFieldListMatch.Items.Add(Get_Item_From_Coded_String(strLine, 1))
                objItem.SubItems.Add(Get_Item_From_Coded_String(strLine, 2))
                objItem.SubItems.Add(Get_Item_From_Coded_String(strLine, 3))
                objItem.SubItems.Add(Get_Item_From_Coded_String(strLine, 4))
                objItem.SubItems.Add(Get_Item_From_Coded_String(strLine, 5))
                objItem.Tag = Get_Item_From_Coded_String(strLine, 6)
            Loop
            FileClose(1)
            ' Imported rules exist only in the list at this point. The flag marks them as unsaved.
            bolUserSettingsChanged = True
            MsgBox("Import Done")
        End If
    End Sub

    Private Sub MenuItem205_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem205.Click 'Rebuild Round Robin List
        Dim objItem As ListViewItem
        Dim objItem2 As ListViewItem
        Dim lngValue As Integer
        Dim lngCount As Integer
        ' This finds the highest numeric order number. Non-numeric entries are skipped, and an
        ' empty list leaves the maximum at 0.
        For Each objItem In ListFormUsersRoundRobbin.Items
            If IsNumeric(objItem.Text) Then
                lngValue = CInt(Val(objItem.Text))
                If lngValue > lngCount Then
                    lngCount = lngValue
                End If
            End If
        Next
        ' New users are numbered from the maximum plus one; for example, existing orders 0, 2 and
        ' 5 give new users 6, 7 and so on, and an empty list starts at 1.
        lngCount = lngCount + 1
        For Each objItem In ListUsers.CheckedItems
            For Each objItem2 In ListFormUsersRoundRobbin.Items
                ' A checked user whose ID (tag item 2) already appears in the round-robin list is
                ' skipped, so rebuilding adds only missing users and removes or renumbers nobody.
                If Get_Item_From_Coded_String(objItem2.Tag, 2) = Get_Item_From_Coded_String(objItem.Tag, 2) Then
                    GoTo Skip_Line
                End If
            Next
            objItem2 = ListFormUsersRoundRobbin.Items.Add(CStr(lngCount))
            objItem2.SubItems.Add(objItem.Text)
            objItem2.SubItems.Add("")
            ' The ListUsers tag is copied as it is, and its item 2 holds the same user ID as the
            ' rebuilt tags. The last-processed column is left blank.
            objItem2.Tag = objItem.Tag
            lngCount = lngCount + 1
            bolUserSettingsChanged = True
Skip_Line:
        Next
    End Sub

    Private Sub chkAttachEmailToCompany_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAttachEmailToCompany.CheckedChanged
        If Not bolFirstTimeUp Then
            ' The flag takes the result of Check_If_User_Can_Modify_Settings rather than True, so
            ' an edit can also leave it False. The category and exclusion handlers below follow
            ' the same pattern.
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings
        End If
    End Sub

    Private Sub MenuItem207_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MenuItem207.Click
        Dim strData As Object
        ' Clicks are ignored while bolFirstTimeUp is set. Otherwise the check mark is flipped and
        ' the new state is written to registry entry 67.
        If bolFirstTimeUp Then Exit Sub
        If MenuItem207.Checked = True Then
            MenuItem207.Checked = False
            strData = False
            Call Set_Registry_Data(67, strData)
        Else
            MenuItem207.Checked = True
            strData = True
            Call Set_Registry_Data(67, strData)
        End If
    End Sub

    Private Sub chkSetEmailCategoryField_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSetEmailCategoryField.CheckedChanged
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings
        End If
    End Sub

    Private Sub txtEmailCategory_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtEmailCategory.TextChanged
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings
        End If
    End Sub

    Private Sub chkUnmatchedEmailTagCategory_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkUnmatchedEmailTagCategory.CheckedChanged
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings
        End If
    End Sub

    Private Sub txtUnmatchedEmailCategory_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUnmatchedEmailCategory.TextChanged
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings
        End If
    End Sub

    Private Sub chkExcludedCategoriesEnabled_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkExcludedCategoriesEnabled.CheckedChanged
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings
        End If
    End Sub

    Private Sub txtExcludeUserPrivacyCategory_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtExcludeUserPrivacyCategory.TextChanged
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings
        End If
    End Sub

    Private Sub txtExcludeUserKeywordCategory_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtExcludeUserKeywordCategory.TextChanged
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings
        End If
    End Sub

    Private Sub txtExcludeUserExclusionCategory_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtExcludeUserExclusionCategory.TextChanged
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings
        End If
    End Sub

    Private Sub txtExcludeUserInclusionCategory_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings
        End If
    End Sub

    Private Sub txtExcludeGeneralExclusion_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtExcludeGeneralExclusion.TextChanged
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings
        End If
    End Sub

    Private Sub ComboFrequency_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings
        End If
    End Sub

    Private Sub Button2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button2.Click
        On Error GoTo Error_Handler
        ' The queue dialog opens only when at least one user is checked in ListUsers.
        If ListUsers.CheckedItems.Count = 0 Then
            MsgBox("There are no enabled users to manage on the processing queue.")
            Exit Sub
        End If
        Dim objForm As New frmQueueManager
        frmQueueManager.ShowDialog()
' This label is reached after the dialog closes or after an error, and in both cases the selected
' user's display is refreshed.
CleanUp:
        Call Display_Selected_User(True)
        objForm = Nothing
        Exit Sub
Error_Handler:
        MsgBox("Error on display users for queue. Err: " & Err.Description)
        Resume CleanUp
    End Sub

    Private Sub txtQueueFrequency_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtQueueFrequency.TextChanged
    End Sub

    Private Sub txtNotesMarker_TextChanged_1(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtNotesMarker.TextChanged
        ' This handler calls Check_If_Database_Can_Be_Updated instead of setting a flag, and it
        ' has no bolFirstTimeUp guard.
        Call Check_If_Database_Can_Be_Updated()
    End Sub

    Private Sub CheckBox6_CheckedChanged_4(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkActivityModEmailNotification.CheckedChanged
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings
        End If
    End Sub

    Private Sub MenuItem210_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MenuItem210.Click
        Dim strFreq As String
        Dim strData As Object
        strFreq = InputBox("Enter Recurring Event Update Frequency Counter:")
        ' IsNumeric is the only check, so decimal text such as "2.5" passes and is stored as
        ' typed.
        If Not IsNumeric(strFreq) Then
            MsgBox("You muse enter an integer.")
            Exit Sub
        End If
        ' The same value is written to registry entries 69 and 66. strFreq is reassigned from
        ' strData after each call, so the captions show what strData holds afterwards.
        strData = strFreq
        Call Set_Registry_Data(69, strData)
        strFreq = strData
        strData = strFreq
        Call Set_Registry_Data(66, strData)
        strFreq = strData
        MenuItem210.Text = "Update Frequency Counter: " & strFreq
        ' Entry 66 is also what MenuItem211 and MenuItem206 read back for this "Current Frequency
        ' Counter" caption.
        MenuItem211.Text = "Current Frequency Counter: " & strFreq
    End Sub

    Private Sub MenuItem209_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MenuItem209.Click
        If MenuItem209.Checked = True Then
            MenuItem209.Checked = False
        Else
            MenuItem209.Checked = True
        End If
        ' The check state, after the toggle above, is stored in registry entry 68.
        Call Set_Registry_Data(68, MenuItem209.Checked)
    End Sub

    Private Sub MenuItem211_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MenuItem211.Click
        ' Val turns the stored value into a number, so text without a leading number is shown as
        ' 0.
        MenuItem211.Text = "Current Frequency Counter: " & CStr(Val(Get_Application_Registry_Data(66)))
    End Sub

    Private Sub MenuItem206_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MenuItem206.Click
        MenuItem211.Text = "Current Frequency Counter: " & CStr(Val(Get_Application_Registry_Data(66)))
        ' The caption of MenuItem209 is set to the raw value stored in entry 68, the same entry
        ' its click handler writes.
        MenuItem209.Text = Get_Application_Registry_Data(68)
    End Sub
    Private Sub Button3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button3.Click
        Dim objItem As ListViewItem
        For Each objItem In ListActivitiesToSync.Items
            ' Only unchecked items are changed, and each change raises that list's ItemChecked
            ' event.
            If objItem.Checked = False Then
                objItem.Checked = True
            End If
        Next
    End Sub

    Private Sub TabPage26_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TabPage26.Click

    End Sub

    Private Sub CheckBox6_CheckedChanged_5(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSyncCalendarDoNOTAddOutlookWithNoRecipients.CheckedChanged
        If Not bolFirstTimeUp Then
            ' This handler sets bolUserSettingSyncChanged, a different flag from the one most
            ' handlers in this file use.
            bolUserSettingSyncChanged = Check_If_User_Can_Modify_Settings
        End If
    End Sub

    Private Sub Button7_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button7.Click
        Call Display_HTML_Page("http://www.product-site.example/server-video-tutorials.html", True)
    End Sub
    Private Sub comboEmailAttachmentsStrategy_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs) Handles comboEmailAttachmentsStrategy.SelectedIndexChanged
        If Not bolFirstTimeUp Then
            ' This setting marks bolDatabaseSettingsChanged. The layout code below runs even
            ' during startup, so the controls match the loaded selection.
            bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
        ' Only index 1 shows the parsing group and enables the folder and cloud controls. Every
        ' other index, including -1 for no selection, disables them and shows the warning.
        If comboEmailAttachmentsStrategy.SelectedIndex = 1 Then
            grpEmailParsingStrategy.Visible = True
            txtEmailAttachmentsStrategyFolder.Enabled = True
            btnSelectEmailAttachmentFolder.Enabled = True
            txtEmailAttachWarning.Visible = False
            chkEmailAttachmentEnableCloud.Enabled = True
            txtEmailAttachmentsCloudPath.Enabled = True
        Else
            grpEmailParsingStrategy.Visible = False
            txtEmailAttachmentsStrategyFolder.Enabled = False
            btnSelectEmailAttachmentFolder.Enabled = False
            txtEmailAttachWarning.Visible = True
            chkEmailAttachmentEnableCloud.Enabled = False
            txtEmailAttachmentsCloudPath.Enabled = False
        End If
    End Sub

    Private Sub MenuItem108_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem108.Click
        ' Each of these three toggles flips its own check mark and stores the new state under its
        ' own registry entry: 62, 360 and 350.
        MenuItem108.Checked = Not MenuItem108.Checked
        Set_Registry_Data(62, MenuItem108.Checked)
    End Sub

    Private Sub MenuItem125_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem125.Click
        MenuItem125.Checked = Not MenuItem125.Checked
        Set_Registry_Data(360, MenuItem125.Checked)
    End Sub

    Private Sub MenuItem146_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem146.Click
        MenuItem146.Checked = Not MenuItem146.Checked
        Set_Registry_Data(350, MenuItem146.Checked)
    End Sub

    Private Sub MenuItem148_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem148.Click
        Dim strPercentage As String
        strPercentage = InputBox("Enter the Folder Reset Detection Percentage:")
        ' Only IsNumeric is tested, so the value is stored as typed and shown with a "%" appended;
        ' for example "15" shows as "Detection Percentage Marker: 15%".
        If Not IsNumeric(strPercentage) Then
            MsgBox("You muse enter an integer.")
            Exit Sub
        End If
        Set_Registry_Data(351, strPercentage)
        MenuItem148.Text = "Detection Percentage Marker: " & strPercentage & "%"
    End Sub

    Private Sub MenuItem51_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem51.Click
        ' This handler and the next one only show a dialog modally and read nothing back from it.
        Dim frmChangeVersion As New frmChangeACTVersion
        frmChangeVersion.ShowDialog()
    End Sub

    Private Sub MenuRemNotesFromACT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuRemNotesFromACT.Click
        Dim frm As New frmRemoveHistoryAndNotes
        frm.ShowDialog()
    End Sub
End Class
