Imports System.Reflection

''' <summary>The e-mail tools, each opened as the main window opens it.</summary>
Public Class EmailToolsTests
    Inherits ToolsWorld

    <Fact>
    Public Sub Email_Avatar_Picked_From_The_Users_Goes_To_The_Main_Window()
        Run(Sub() Click(frmMainInterface.btnSelectAvatarForEmail),
            Sub(frmTool As frmSelectEmailAvatar)
                ' The first click has nothing selected and raises the prompt. The second, after
                ' the first user is selected, hands the user's name and ID to the main window.
                Click(frmTool.btnSelectAvatar)
                frmTool.ListAvatarUsers.Items(0).Selected = True
                Click(frmTool.btnSelectAvatar)
            End Sub)
        Assert.Equal({"No Avatar has been selected."}, colMessages)
        Assert.Equal("Alex Admin", frmMainInterface.txtEmailManagerName.Text)
        ' The ID handed over equals the current user's ID held by the main window.
        Assert.Equal(frmMainInterface.txtCurrentUserID.Text, frmMainInterface.txtEmailManagerID.Text)
    End Sub

    <Fact>
    Public Sub Email_Report_Avatar_Lists_The_Users()
        Dim frmTool = Open(Of frmSelectEmailReportAvatar)()
        ' Selecting the row fills the avatar text box at once, with no button. The row's Tag holds
        ' the user ID.
        frmTool.ListAvatarUsers.Items(0).Selected = True
        Assert.Equal("Alex Admin", frmTool.txtAvatar.Text)
        Assert.Equal(frmMainInterface.txtCurrentUserID.Text, frmTool.ListAvatarUsers.Items(0).Tag)
    End Sub

    <Fact>
    Public Sub Limited_Access_Picks_A_Team_For_New_Contacts()
        Run(Sub() Click(frmMainInterface.btnSelectLimitedAccess),
            Sub(frmTool As frmSelectLimitedAccess)
                ' The first click with nothing chosen gives the prompt. Then the second tab is
                ' shown and its first team selected before the click is repeated.
                Click(frmTool.Button1)
                frmTool.TabControl1.SelectedIndex = 1
                frmTool.ListTeams.Items(0).Selected = True
                Click(frmTool.Button1)
            End Sub)
        Assert.Equal({"You must select a user or a team."}, colMessages)
        Assert.Equal("Team", frmMainInterface.txtLimitedType.Text)
        Assert.NotEqual("", frmMainInterface.txtSyncContactCreateLimitedAccess.Text)
        ' A 36-character ID is a hyphenated GUID string.
        Assert.Equal(36, frmMainInterface.txtSyncLimitedAccessID.Text.Length)
    End Sub

    <Fact>
    Public Sub Email_Integration_Report_Lists_The_Users_Integrated_Mails()
        ' Creates the user's match table and stores one inbox row in it before the report opens.
        Create_Index_Tablename("EmailMatch_User1", IndexTableType.iEmailMatchList)
        Execute("INSERT INTO EmailMatch_User1 (Date_Record_Created, Email_Address, iActionTaken, InboxItem, Date_Received, Date_Senton, Subject) VALUES (#12/1/2026 10:00:00#, 'maria@lopez.example', 0, True, #12/1/2026 9:00:00#, #12/1/2026 9:00:00#, 'Delivery')")
        Run(Sub() Click(frmMainInterface.Button59),
            Sub(frmTool As frmEmailIntegrationReport)
                ' At first the main window names no tracking table, so the report refuses with the
                ' message asserted at the end. Naming the table and setting a start filter before
                ' the row's time lets the second click list it.
                Click(frmTool.btnCreateReport)
                frmMainInterface.txtEmailMatchupDatabase.Text = "EmailMatch_User1"
                frmTool.dEmailIngrationStartFilter.Value = #11/1/2026#
                Click(frmTool.btnCreateReport)
                Assert.Equal(1, frmTool.ListEmailIntegration.Items.Count)
                ' Sub-item 1 holds the e-mail address. The subject's column is found by its
                ' content instead.
                Assert.Equal("maria@lopez.example", frmTool.ListEmailIntegration.Items(0).SubItems(1).Text)
                Assert.Contains(frmTool.ListEmailIntegration.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem), Function(s) s.Text = "Delivery")
            End Sub)
        Assert.Equal({"You must first enable the email integration tracking database. To do so, disable and re-enable Email Integration for this user."}, colMessages)
    End Sub

    <Fact>
    Public Sub Email_Integration_Report_After_Clearing_The_Log_Lists_New_Mails_In_Its_Columns()
        Create_Index_Tablename("EmailMatch_User1", IndexTableType.iEmailMatchList)
        ' Here the table is named before the report opens, so no refusal is expected.
        frmMainInterface.txtEmailMatchupDatabase.Text = "EmailMatch_User1"
        Run(Sub() Click(frmMainInterface.Button59),
            Sub(frmTool As frmEmailIntegrationReport)
                ' Button1 clears the log after the confirmation asserted below. The row is
                ' inserted after the clear, so it is the only one that can appear.
                Click(frmTool.Button1)
                Execute("INSERT INTO EmailMatch_User1 (Date_Record_Created, Email_Address, iActionTaken, InboxItem, Date_Received, Date_Senton, Subject) VALUES (#12/1/2026 10:00:00#, 'maria@lopez.example', 0, True, #12/1/2026 9:00:00#, #12/1/2026 9:00:00#, 'Delivery')")
                frmTool.dEmailIngrationStartFilter.Value = #11/1/2026#
                Click(frmTool.btnCreateReport)
                ' The report keeps its seven columns after the log is cleared.
                Assert.Equal(7, frmTool.ListEmailIntegration.Columns.Count)
                Assert.Equal(1, frmTool.ListEmailIntegration.Items.Count)
            End Sub)
        Assert.Equal({"Do you want to clear the integration report?", "Email Integration Log Cleared"}, colMessages)
    End Sub

    <Fact>
    Public Sub Parsing_Strategy_Test_Parses_The_Sample_Mail_By_The_Labels()
        Dim oField As ListViewItem = frmMainInterface.ListACTFieldMatch.Items.Add("Company")
        oField.Tag = "TBL_CONTACT.COMPANYNAME"
        ' Sub-items follow the item's own text: the label to look for, the end marker, two empty
        ' settings and No.
        For Each strValue As String In {"Company:", "EOL", "", "", "No"}
            oField.SubItems.Add(strValue)
        Next
        ' The new contact's activity starts on the date after a label on the mail's last line.
        frmMainInterface.chkFormScheduleAnActivity.Checked = True
        frmMainInterface.ComboFormParseActivityStartDateNewOptions.SelectedIndex = 4
        frmMainInterface.txtParseActivityNewOffset.Text = "Due:"
        frmMainInterface.txtTestEmailText.Text = "Name: Maria Lopez" & vbCrLf & "Company: Lopez Logistics" & vbCrLf & "Phone: 555" & vbCrLf & "Due: 12/15/2026"
        Click(frmMainInterface.Button60)
        Dim frmTool = Opened(Of frmTestEmailParsingStrategy)()
        Run(Sub() Click(frmTool.Button1))
        Assert.Empty(colMessages)
        ' Each parsed field gives a line of the form name, equals, value. The activity date gets
        ' its own line.
        Assert.Contains("Company = Lopez Logistics" & vbCrLf, frmTool.txtParseResult.Text)
        Assert.Contains("Start Date: 12/15/2026" & vbCrLf, frmTool.txtParseResult.Text)
    End Sub

    <Fact>
    Public Sub Parsing_Strategy_Exports_The_Fields_Of_The_List_And_Imports_Them_Back()
        Dim oField As ListViewItem = frmMainInterface.ListACTFieldMatch.Items.Add("Company")
        oField.Tag = "TBL_CONTACT.COMPANYNAME"
        For Each strValue As String In {"Company:", "EOL", "Remove Spaces", "[DNIT]", "No"}
            oField.SubItems.Add(strValue)
        Next
        ' Export and import both use this file in the test's work folder.
        Dim strFile As String = Path.Combine(strWork, "strategy.txt")
        ' The file dialog, answered as a user types the file name and presses its button.
        Dim oDialog As Action(Of Form) = Sub(frmDialog As Form)
                                             ' Fills the first editable combo box, the file name
                                             ' box, then presses the first button captioned Save
                                             ' or Open. The same handler therefore answers both
                                             ' the save and the open dialog.
                                             frmDialog.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = strFile
                                             frmDialog.Controls.OfType(Of Button).First(Function(b) b.Text = "Save" OrElse b.Text = "Open").PerformClick()
                                         End Sub
        ' The menu opened by a right click on the list.
        Dim oMessage As Message = Message.Create(frmMainInterface.ListACTFieldMatch.Handle, &H7B, frmMainInterface.ListACTFieldMatch.Handle, IntPtr.Zero)
        ' WndProc is protected, so reflection calls it, letting the list handle the message as a
        ' real right click would. The strategy menu opened this way is closed after the import.
        GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frmMainInterface.ListACTFieldMatch, {oMessage})
        Run(Sub() Click(frmMainInterface.ExportToCSVToolStripMenuItem), oDialog)
        ' Export joins the fields with -:::- separators: the tag, then every sub-item from
        ' sub-item 0, which repeats the item text.
        Assert.Contains("-:::-Company-:::-TBL_CONTACT.COMPANYNAME-:::-Company-:::-Company:-:::-EOL-:::-Remove Spaces-:::-[DNIT]-:::-No-:::-", File.ReadAllText(strFile))

        ' Two sub-items are changed so that the import can be seen restoring the exported values.
        oField.SubItems(1).Text = "Firm:"
        oField.SubItems(5).Text = "Yes"
        Run(Sub() Click(frmMainInterface.ImportFromCSVToolStripMenuItem), oDialog)
        frmMainInterface.mnuEmailParsingStrategy.Close()
        Assert.Equal({"Export Done", "Import Done"}, colMessages)
        Assert.Equal("Company:", oField.SubItems(1).Text)
        Assert.Equal("No", oField.SubItems(5).Text)
    End Sub

    <Fact>
    Public Sub Inbox_Viewer_Lists_The_Inbox_And_Files_A_Mail_As_A_History_Of_Its_Sender()
        ' The start date limits which inbox mails are listed. The ACT! e-mail field is the one
        ' used to match a mail's address to a contact.
        frmMainInterface.dEmailIntegrationStartDate.Value = #11/1/2026#
        frmMainInterface.txtACTEMailFieldID1.Text = "TBL_CONTACT.BUSINESS_EMAIL"
        Run(Sub() Click(frmMainInterface.Button30),
            Sub(frmTool As frmIntegrateInbox)
                ' Four inbox mails fall after the start date.
                Assert.Equal(4, frmTool.ListEmails.Items.Count)
                ' The row is found by any sub-item equal to the subject, so the subject's column
                ' index does not matter.
                frmTool.ListEmails.Items.Cast(Of ListViewItem).Single(Function(i) i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Any(Function(s) s.Text = "Delivery schedule for March")).Selected = True
                Click(frmTool.IntegrateWithACTToolStripMenuItem)
            End Sub)
        Assert.Equal({"Inbox integration done. Please refresh the screen to see the latest matches."}, colMessages)
        Dim oMaria = Act_Database().Contacts.GetContacts(Nothing).Cast(Of Act.Framework.Contacts.Contact).First(Function(c) c.FirstName = "Maria")
        ' The mail is filed as a history whose Regarding is the subject, under the contact whose
        ' first name is checked.
        Assert.Contains("Delivery schedule for March", Act_Database().Histories.GetHistories(Nothing, oMaria).Cast(Of Act.Framework.Histories.History).Select(Function(h) h.Regarding))
    End Sub

    <Fact>
    Public Sub Sent_Items_Viewer_Files_A_Sent_Mail_As_A_History_Of_Its_Recipient()
        frmMainInterface.dEmailIntegrationStartDate.Value = #11/1/2026#
        frmMainInterface.txtACTEMailFieldID1.Text = "TBL_CONTACT.BUSINESS_EMAIL"
        Run(Sub() Click(frmMainInterface.Button31),
            Sub(frmTool As frmIntegrateInbox)
                ' The same viewer form serves sent items; here the subject is sub-item 1.
                frmTool.ListEmails.Items.Cast(Of ListViewItem).Single(Function(i) i.SubItems(1).Text = "Meeting notes").Selected = True
                Click(frmTool.IntegrateWithACTToolStripMenuItem)
            End Sub)
        Assert.Equal({"Sent Items integration done. Please refresh the screen to see the latest matches."}, colMessages)
        Dim oPriya = Act_Database().Contacts.GetContacts(Nothing).Cast(Of Act.Framework.Contacts.Contact).First(Function(c) c.FirstName = "Priya")
        Assert.Contains("Meeting notes", Act_Database().Histories.GetHistories(Nothing, oPriya).Cast(Of Act.Framework.Histories.History).Select(Function(h) h.Regarding))
    End Sub
End Class
