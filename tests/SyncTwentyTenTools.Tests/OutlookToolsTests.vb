Imports Redemption

''' <summary>The Outlook/Exchange tools, each opened as the main window opens it, run against the Outlook store.</summary>
Public Class OutlookToolsTests
    Inherits ToolsWorld

    <Fact>
    Public Sub Outlook_Cleaner_Empties_The_Checked_Users_Folders_And_Their_Indexes()
        ' An index row for a contact, so the cleaner has an index entry to empty as well as the
        ' folder.
        Execute("INSERT INTO " & frmMainInterface.txtContactsDatabaseName.Text & " (ACT_Item_ID, Name) VALUES ('22222222-0000-0000-0000-000000000004', 'Maria Lopez')")
        Add_Outlook_Item(rdoDefaultFolders.olFolderContacts, "Maria Lopez")
        Add_Outlook_Item(rdoDefaultFolders.olFolderCalendar, "Lunch")
        ' Only the calendar's synchronized items go: those the sync stamped with an ACT! ID.
        Dim oMeeting = Add_Outlook_Item(rdoDefaultFolders.olFolderCalendar, "Meeting")
        ' Only the meeting carries an ID, so the calendar clean must delete it and keep the lunch.
        oMeeting.BillingInformation = "33333333-0000-0000-0000-000000000001"
        oMeeting.Save()
        Add_Outlook_Item(rdoDefaultFolders.olFolderTasks, "Call back")
        Run(Sub() Click(frmMainInterface.MenuItem32),
            Sub(frmTool As frmOutlookClean)
                ' The first clean, with no user checked, gives the prompt. The second, with the
                ' first user checked, empties the contacts. Last comes the calendar clean limited
                ' to synchronized items.
                Click(frmTool.CleanAllItems)
                frmTool.ListUsers.Items(0).Checked = True
                Click(frmTool.CleanAllItems)
                frmTool.chkOnlySynchedCalendar.Checked = True
                Click(frmTool.btnCalendarClean)
            End Sub)
        ' Take(5) compares only the first five messages, so anything the calendar clean shows
        ' after its confirmation is not checked.
        Assert.Equal({"Do you want to delete all the items in the Outlook Contacts Folder for the selected users?", "Please select a user.",
                      "Do you want to delete all the items in the Outlook Contacts Folder for the selected users?", "Outlook Contacts Cleaning Done.",
                      "Do you want to delete all the items in the Outlook Calendar Folder for the selected users?"}, colMessages.Take(5))
        Assert.Equal(0, Outlook_Folder(rdoDefaultFolders.olFolderContacts).Items.Count)
        Assert.Equal({"Lunch"}, Outlook_Folder(rdoDefaultFolders.olFolderCalendar).Items.Cast(Of RDOMail).Select(Function(i) i.Subject))
        ' The task stays, since no task clean ran in this test.
        Assert.Equal(1, Outlook_Folder(rdoDefaultFolders.olFolderTasks).Items.Count)
        Dim rstIndex As New ADODB.Recordset
        Open_Records(frmMainInterface.txtContactsDatabaseName.Text, ADODB.CursorLocationEnum.adUseServer, "test", rstIndex)
        ' EOF on the first read shows the contacts index table is empty.
        Assert.True(rstIndex.EOF)
    End Sub

    <Fact>
    Public Sub Outlook_Cleaner_Clears_Billing_And_Indexes_And_The_Tasks()
        Execute("INSERT INTO " & frmMainInterface.txtContactsDatabaseName.Text & " (ACT_Item_ID, Name) VALUES ('22222222-0000-0000-0000-000000000004', 'Maria Lopez')")
        Dim oContact = Add_Outlook_Item(rdoDefaultFolders.olFolderContacts, "Maria Lopez")
        ' The Outlook contact carries the same ID as the index row above.
        oContact.BillingInformation = "22222222-0000-0000-0000-000000000004"
        oContact.Save()
        Add_Outlook_Item(rdoDefaultFolders.olFolderTasks, "Call back")
        Run(Sub() Click(frmMainInterface.MenuItem32),
            Sub(frmTool As frmOutlookClean)
                frmTool.ListUsers.Items(0).Checked = True
                ' Clears the contacts' billing field and index, then empties the tasks folder, for
                ' the checked user.
                Click(frmTool.btnContactsClearBillingAndIndexes)
                Click(frmTool.btnTasksClean)
            End Sub)
        ' Only messages starting with Error fail the test; other messages are allowed.
        Assert.DoesNotContain(colMessages, Function(m) m.StartsWith("Error"))
        ' The contact stays while its billing text is emptied, so Item(1) still exists in the
        ' 1-based Redemption collection.
        Assert.Equal("", Outlook_Folder(rdoDefaultFolders.olFolderContacts).Items.Item(1).BillingInformation)
        Assert.Equal(0, Outlook_Folder(rdoDefaultFolders.olFolderTasks).Items.Count)
        Dim rstIndex As New ADODB.Recordset
        Open_Records(frmMainInterface.txtContactsDatabaseName.Text, ADODB.CursorLocationEnum.adUseServer, "test", rstIndex)
        Assert.True(rstIndex.EOF)
    End Sub
End Class

''' <summary>
''' Tools that copy Outlook folders, list their items or align the index with Outlook.
''' </summary>
Public Class OutlookFolderToolsTests
    Inherits ToolsWorld

    <Fact>
    Public Sub Copy_Exchange_Data_Copies_The_Checked_Users_Calendar_To_A_Dated_Folder()
        Add_Outlook_Item(rdoDefaultFolders.olFolderCalendar, "Lunch")
        Add_Outlook_Item(rdoDefaultFolders.olFolderContacts, "Maria Lopez")
        Click(frmMainInterface.MenuItem157)
        Dim frmTool = Opened(Of frmCopyExchangeData)()
        ' Only the calendar is copied, and only for the first user.
        frmTool.ListACTUsers.Items(0).Checked = True
        frmTool.chkContacts.Checked = False
        frmTool.chkCalendar.Checked = True
        frmTool.chkTasks.Checked = False
        Run(Sub() Click(frmTool.CopyExchangeData))
        Assert.Equal({"All Copy of Items has finished."}, colMessages)
        ' Copies go under a folder beside the calendar, one subfolder per copy. Each is named by
        ' folder kind and today's date.
        Dim oCopies As RDOFolder = Outlook_Folder(rdoDefaultFolders.olFolderCalendar).Parent.Folders.Item("123SyncFolderCopy")
        Dim oCopy As RDOFolder = oCopies.Folders.Item(1)
        Assert.StartsWith("Calendar-" & Format(Now, "MM-dd-yyyy"), oCopy.Name)
        Assert.Equal("Lunch", oCopy.Items.Item(1).Subject)
        ' The source calendar keeps its item, so the tool copies rather than moves.
        Assert.Equal(1, Outlook_Folder(rdoDefaultFolders.olFolderCalendar).Items.Count)
    End Sub

    <Fact>
    Public Sub Copy_From_To_Folder_Copies_The_Picked_Calendar_Into_The_Picked_Folder()
        Add_Outlook_Item(rdoDefaultFolders.olFolderCalendar, "Lunch")
        Outlook_Folder(rdoDefaultFolders.olFolderCalendar).Folders.Add("Copy")
        Click(frmMainInterface.MenuItem163)
        Dim frmTool = Opened(Of frmCopyFromToExchange)()
        Run(Sub()
                ' Each button opens a folder picker, answered with the path given. Button1 sets
                ' the source and Button2 the target.
                Picking_Folder("Calendar", Sub() Click(frmTool.Button1))
                Picking_Folder("Calendar\Copy", Sub() Click(frmTool.Button2))
                frmTool.ComboFolderType.SelectedIndex = 1
                Click(frmTool.Button3)
            End Sub)
        Assert.Empty(colMessages)
        ' Success is reported in the status bar, not as a message box.
        Assert.Equal("Copying Done!", frmTool.ToolStripStatusLabel1.Text)
        Assert.Equal("Lunch", Outlook_Folder(rdoDefaultFolders.olFolderCalendar).Folders.Item("Copy").Items.Item(1).Subject)
        Assert.Equal(1, Outlook_Folder(rdoDefaultFolders.olFolderCalendar).Items.Count)
    End Sub

    <Fact>
    Public Sub List_Outlook_Contacts_Lists_The_Contacts_Folder()
        Add_Outlook_Item(rdoDefaultFolders.olFolderContacts, "Maria Lopez")
        Add_Outlook_Item(rdoDefaultFolders.olFolderContacts, "John Baker")
        Click(frmMainInterface.MenuItem53)
        Dim frmTool = Opened(Of frmListOutlookContacts)()
        Run(Sub() Click(frmTool.AllContacts))
        Assert.Empty(colMessages)
        ' Both contacts added to the folder are listed.
        Assert.Equal(2, frmTool.ListContacts.Items.Count)
    End Sub

    <Fact>
    Public Sub List_Outlook_Contacts_Shows_A_Column_Of_Email_Address_Types()
        Dim oContact = DirectCast(Add_Outlook_Item(rdoDefaultFolders.olFolderContacts, "Maria Lopez"), RDOContactItem)
        oContact.Email1AddressType = "SMTP"
        oContact.Save()
        ' The Outlook fields list, as the main window's start fills it.
        Initialize_Outlook_Fields()
        Click(frmMainInterface.MenuItem53)
        Dim frmTool = Opened(Of frmListOutlookContacts)()
        ' Selecting the field and adding it gives the contact list an extra column.
        frmTool.ListOutlookFields.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "Email1AddressType").Selected = True
        Click(frmTool.AddToOutlookFields)
        Run(Sub() Click(frmTool.AllContacts))
        Assert.Empty(colMessages)
        ' The added field lands in sub-item 4, after the list's own columns.
        Assert.Equal("SMTP", frmTool.ListContacts.Items(0).SubItems(4).Text)
    End Sub

    <Fact>
    Public Sub List_Calendar_Lists_The_Appointments_And_The_Recipients_Of_One()
        Dim oMeeting = DirectCast(Outlook_Folder(rdoDefaultFolders.olFolderCalendar).Items.Add(rdoItemType.olAppointmentItem), RDOAppointmentItem)
        oMeeting.Subject = "Meeting with John Baker"
        oMeeting.Start = #12/18/2026 2:00:00 PM#
        oMeeting.End = #12/18/2026 3:00:00 PM#
        ' The recipient and its address give the recipients window a row to show.
        oMeeting.Recipients.Add("John Baker").Address = "john.baker@bakery.example"
        oMeeting.Save()
        Dim oLunch = DirectCast(Add_Outlook_Item(rdoDefaultFolders.olFolderCalendar, "Lunch"), RDOAppointmentItem)
        oLunch.Start = #12/17/2026 12:00:00 PM#
        oLunch.End = #12/17/2026 1:00:00 PM#
        oLunch.Save()
        Click(frmMainInterface.MenuItem70)
        Dim frmTool = Opened(Of frmListOutlookCalendarDetails)()
        Run(Sub() Click(frmTool.FirstContacts))
        ' The joined messages are the failure text, so a failed run shows what was raised.
        Assert.True(colMessages.Count = 0, String.Join(vbLf, colMessages))
        Assert.Equal(2, frmTool.ListCalendar.Items.Count)
        Dim oRow As ListViewItem = frmTool.ListCalendar.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "Meeting with John Baker")
        ' The row carries the item's EntryID in sub-item 6.
        Assert.Equal(oMeeting.EntryID, oRow.SubItems(6).Text)
        oRow.Selected = True
        ' With the meeting's row selected, the menu item opens the window listing its recipients.
        Run(Sub() Click(frmTool.ToolStripMenuItem1))
        Dim frmRecipients = Opened(Of frmListOutlookCalendarRecipients)()
        Assert.Equal("John Baker", frmRecipients.ListView1.Items(0).Text)
        Assert.Equal("john.baker@bakery.example", frmRecipients.ListView1.Items(0).SubItems(1).Text)
    End Sub

    <Fact>
    Public Sub Exchange_Dates_Normalization_Sets_The_Index_Dates_To_Outlook_Modification_Times()
        Dim oContact = Add_Outlook_Item(rdoDefaultFolders.olFolderContacts, "Maria Lopez")
        ' The index row points at the Outlook contact by EntryID. Its old update date is what the
        ' normalization must overwrite.
        Execute("INSERT INTO " & frmMainInterface.txtContactsDatabaseName.Text & " (ACT_Item_ID, Name, Outlook_EntryID, Outlook_Update_Date) VALUES ('22222222-0000-0000-0000-000000000004', 'Maria Lopez', '" & oContact.EntryID & "', #1/1/2000#)")
        ' The user is checked both in the main window and in the tool's own list.
        frmMainInterface.ListUsers.Items(0).Checked = True
        Run(Sub() Click(frmMainInterface.MenuItem49),
            Sub(frmTool As frmExchange_Dates_Normalization)
                frmTool.ListUsers.Items(0).Checked = True
                frmTool.chkContacts.Checked = True
                frmTool.chkCalendar.Checked = False
                frmTool.chkTasks.Checked = False
                Click(frmTool.Button1)
            End Sub)
        Assert.Equal({"All Indexing Date Normalization Done."}, colMessages)
        Dim rstIndex As New ADODB.Recordset
        Open_Records(frmMainInterface.txtContactsDatabaseName.Text, ADODB.CursorLocationEnum.adUseServer, "test", rstIndex)
        ' Both times use the sortable s format, which drops fractions of a second, so only whole
        ' seconds are compared.
        Assert.Equal(CDate(Outlook_Folder(rdoDefaultFolders.olFolderContacts).Items.Item(1).LastModificationTime).ToString("s"), CDate(rstIndex.Fields("Outlook_Update_Date").Value).ToString("s"))
    End Sub

    <Fact>
    Public Sub Exchange_Login_Tester_Logs_On_And_Reads_The_Inbox()
        Click(frmMainInterface.MenuItem40)
        Dim frmTool = Opened(Of frmExchangeLoginTester)()
        frmTool.txtExchangeUsername.Text = "alex.admin@example.com"
        frmTool.txtServerName.Text = "mail.example.com"
        Run(Sub()
                ' Button7 logs on and Button4 reads the inbox. Each reported item becomes a
                ' message.
                Click(frmTool.Button7)
                Click(frmTool.Button4)
            End Sub)
        Assert.Equal("Succeeded Login.", colMessages(0))
        Assert.Contains("oInboxItem. Subject: Order for next week, Sent on: " & CStr(#12/3/2026 2:30:00 PM#), colMessages)
        ' The two buttons together raise exactly five messages.
        Assert.Equal(5, colMessages.Count)
    End Sub

    <Fact>
    Public Sub Exchange_Login_Tester_Reports_An_Unknown_Mailbox_And_A_Wrong_Password()
        Click(frmMainInterface.MenuItem40)
        Dim frmTool = Opened(Of frmExchangeLoginTester)()
        frmTool.txtServerName.Text = "mail.example.com"
        Run(Sub()
                frmTool.txtExchangeUsername.Text = "nobody@example.com"
                ' The first logon uses a mailbox that the store does not serve.
                Click(frmTool.Button7)
                ' A mailbox of the store, with a credential whose password is not its own.
                frmTool.txtExchangeUsername.Text = "alex.admin@example.com"
                frmTool.chkCredential1.Checked = True
                frmTool.txtCred1Username.Text = "alex.admin@example.com"
                frmTool.txtCred1Password.Text = "wrong"
                Click(frmTool.Button7)
            End Sub)
        ' Each failed logon is reported as one error message, in the order tried.
        Assert.Equal({"Error on Exchange Login Tester at ExRDO-5.5: 0005. Error: Logon failed: the store serves no profile or mailbox nobody@example.com.",
                      "Error on Exchange Login Tester at ExRDO-5.5: 0005. Error: Logon failed: wrong password for alex.admin@example.com."}, colMessages)
    End Sub
End Class

Public Class OutlookFieldToolsTests
    Inherits ToolsWorld

    <Fact>
    Public Sub Retrieve_User_Fields_Adds_A_Contacts_User_Properties_To_The_Outlook_Fields()
        Dim oContact = DirectCast(Outlook_Folder(rdoDefaultFolders.olFolderContacts).Items.Add(rdoItemType.olContactItem), RDOContactItem)
        oContact.FullName = "Maria Lopez"
        ' A user property on a contact gives the retrieve tool a field to offer.
        oContact.UserProperties.Add("Account Code").Value = "LL-7"
        oContact.Save()
        ' The contact folder picker opened by the retrieve is answered with the Contacts folder.
        Picking_Folder("Contacts", Sub() Run(Sub() Click(frmMainInterface.RetrieveProperty),
                                             Sub(frmTool As frmRetrieveUserFields)
                                                 ' Selecting the contact fills its user fields list.
                                                 ' The retrieve button then adds them to the main
                                                 ' window.
                                                 frmTool.ListNewContacts.Items(0).Selected = True
                                                 Assert.Equal("Account Code", frmTool.ListNewUserfields.Items(0).Text)
                                                 Click(frmTool.RetrieveUserFields)
                                             End Sub))
        ' The only message is the instruction shown before the folder is picked.
        Assert.Equal({"You will be asked to pick a contact folder to retrieve the User Defined Properties from." & vbCrLf & vbCrLf & "Upon selection of the folder, select a contact that has data in the user fields you are trying to retrieve."}, colMessages)
        Assert.Contains("Account Code", frmMainInterface.ListNewOutlookFields.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
        Dim rstFields As New ADODB.Recordset
        Open_Records("SELECT * FROM Outlook_Fields WHERE Outlook_Field = 'Account Code'", ADODB.CursorLocationEnum.adUseServer, "test", rstFields)
        ' The retrieved field is also stored in the Outlook_Fields table.
        Assert.False(rstFields.EOF)
    End Sub

    <Fact>
    Public Sub Add_Outlook_User_Property_Adds_The_Field_Once()
        Click(frmMainInterface.AddProperty)
        Dim frmTool = Opened(Of frmAddOutlookUserProperty)()
        Run(Sub()
                frmTool.txtOutlookUserField.Text = "Account_Code"
                ' The underscore is refused. The plain name with a String type is added, and the
                ' same name again is refused as a duplicate.
                Click(frmTool.CreateUserfield)
                frmTool.txtOutlookUserField.Text = "Account Code"
                frmTool.ComboUserFieldType.Text = "String"
                Click(frmTool.CreateUserfield)
                frmTool.txtOutlookUserField.Text = "Account Code"
                Click(frmTool.CreateUserfield)
            End Sub)
        Assert.Equal({"Error: Outlook User Defined Fields may not have a [, ], _, or # in the field name." & vbCrLf & "Enter a different field name.",
                      "Field Account Code added to Outlook User fields.", "A field with that name already exists."}, colMessages)
        ' Exactly one list row has the name, so the refused duplicate added nothing.
        Assert.Equal(1, frmMainInterface.ListNewOutlookFields.Items.Cast(Of ListViewItem).Count(Function(i) i.Text = "Account Code"))
    End Sub
End Class
