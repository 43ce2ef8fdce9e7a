''' <summary>Sync database administration from the main window's Tools > Administration menus.</summary>
Public Class AdminJobsTests
    Inherits JobsWorld

    ''' <summary>The first value that the query gives on the sync database.</summary>
    Private Function Query(ByVal strSQL As String) As Object
        ' Opens a new connection to the sync database at MainSyncDBPath through the ACE OLE DB
        ' provider on each call, so the query sees whatever the job under test has just written,
        ' and closes it once the value is read.
        Dim oConnection As New ADODB.Connection
        oConnection.Open("Provider=Microsoft.ACE.OLEDB.15.0;Data Source=" & MainSyncDBPath)
        ' Assigning to the function's name sets its result: the first field of the current row of
        ' the returned recordset.
        Query = oConnection.Execute(strSQL).Fields(0).Value
        oConnection.Close()
    End Function

    ''' <summary>The number of rows in the sync database's table.</summary>
    Private Function Count(ByVal strTable As String) As Integer
        Dim oConnection As New ADODB.Connection
        oConnection.Open("Provider=Microsoft.ACE.OLEDB.15.0;Data Source=" & MainSyncDBPath)
        ' strTable is concatenated unquoted into the statement, so it must be a plain table name.
        Count = oConnection.Execute("SELECT * FROM " & strTable).RecordCount
        oConnection.Close()
    End Function

    ''' <summary>
    ''' The copy window must offer only the checked users as destinations, and its copy must write
    ''' the current user's stored settings (Alex Admin, selected by JobsWorld) into Chris Sales's
    ''' row.
    ''' </summary>
    <Fact>
    Public Sub Copy_User_Settings_Copies_The_Current_Users_Settings_To_The_Checked_Users()
        ' Chris Sales checked in the users list as a click checks him.
        Run(Sub() frmMainInterface.ListUsers.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "Chris Sales").Checked = True)
        ' No setting pending in the window: the stored ones are copied.
        frmMainInterface.bolUserSettingsChanged = False
        Execute("UPDATE Users SET Conversion_Type = 3, Tag_Calls_Text = 'Call:' WHERE ID = " & frmMainInterface.txtA2OID.Text)
        ' The second lambda gets the window that the menu click opens, typed as
        ' frmCopyUserSettings, and checks and clicks inside it before Run returns.
        Run(Sub() Click(frmMainInterface.MenuItem141), Sub(frmCopy As frmCopyUserSettings)
                                                              Assert.Equal({"Chris Sales"}, frmCopy.ListDestinationUsers.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                                                              Click(frmCopy.Button1)
                                                          End Sub)
        ' After the copy, the last recorded message is the copy's confirmation.
        Assert.Equal("All settings have been copied.", colMessages.Last())
        Assert.Equal("3 Call:", CStr(Query("SELECT Conversion_Type || ' ' || Tag_Calls_Text FROM Users WHERE UserName = 'Chris Sales'")))
    End Sub

    ''' <summary>
    ''' The queue manager must list the checked users and save an edited order into the user's
    ''' iFreqProcess column.
    ''' </summary>
    <Fact>
    Public Sub Queue_Manager_Saves_The_Processing_Order()
        frmMainInterface.ListUsers.Items(0).Checked = True
        Run(Sub() Click(frmMainInterface.Button2), Sub(frmQueue As frmQueueManager)
                                                           Assert.Equal({"Alex Admin"}, frmQueue.ListUsers.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                                                           frmQueue.ListUsers.Items(0).SubItems(1).Text = "3"
                                                           Click(frmQueue.Button1)
                                                       End Sub)
        Assert.Contains("Queue Order Settings saved.", colMessages)
        Assert.Equal(3, CInt(Query("SELECT iFreqProcess FROM Users WHERE ID = " & frmMainInterface.txtA2OID.Text)))
    End Sub

    ''' <summary>
    ''' No custom users exist in the sync database, so the list is empty and pressing remove with
    ''' nothing checked must give the refusal message.
    ''' </summary>
    <Fact>
    Public Sub Remove_Custom_Users_Lists_Only_Custom_Users()
        Run(Sub() Click(frmMainInterface.MenuItem46), Sub(frmRemove As frmRemoveCustomUsers)
                                                            Assert.Empty(frmRemove.ListUsers.Items)
                                                            Click(frmRemove.RemoveUsers)
                                                        End Sub)
        Assert.Equal("You must first check the custom users that you want to remove.", colMessages.Last())
    End Sub

    <Fact>
    Public Sub List_Activities_Index_Lists_The_Users_Activities_Table()
        ' The activities table is named by txtCalendarDatabaseName; one row with Regarding 'Call
        ' Maria' gives the listing a single known entry.
        Execute("INSERT INTO " & frmMainInterface.txtCalendarDatabaseName.Text & " (Regarding, ACT_Item_ID) VALUES ('Call Maria', '33333333-0000-0000-0000-000000000001')")
        Run(Sub() Click(frmMainInterface.MenuItem77))
        ' This window is still open after the click returns, so it is looked up with Opened rather
        ' than handled in Run's second lambda.
        Dim frmList = Opened(Of frmToolsListActivitiesDatabase)()
        Run(Sub() Click(frmList.AllContacts))
        frmList.Close()
        ' Messages starting "Error on Retrieve history id" are tolerated; any other message fails
        ' the test.
        Assert.Empty(colMessages.Where(Function(m) Not m.StartsWith("Error on Retrieve history id")))
        Assert.Equal({"Call Maria"}, frmList.ListCalendar.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
    End Sub

    <Fact>
    Public Sub Database_Fix_Shows_The_Database_Picked_With_Browse()
        Dim strPicked As String = Path.Combine(strInstall, "123syncU1Index.accdb")
        ' The tool's window, then the file dialog that its Browse opens.
        Run(Sub() Click(frmMainInterface.MenuItem72), Sub(frmForm As Form)
                                                          ' The lambda is called for each window opened: first
                                                          ' the tool window, whose Button1 opens the file
                                                          ' dialog; the dialog (not a frmDatabaseFix) gets the
                                                          ' path and returns, and then the tool window's check
                                                          ' runs.
                                                          If TypeOf frmForm IsNot frmDatabaseFix Then
                                                              Pick_File(frmForm, strPicked)
                                                              Return
                                                          End If
                                                          Click(CType(frmForm, frmDatabaseFix).Button1)
                                                          ' txtDatabaseToFix must show the full path typed in
                                                          ' the dialog, unchanged.
                                                          Assert.Equal(strPicked, CType(frmForm, frmDatabaseFix).txtDatabaseToFix.Text)
                                                      End Sub)
    End Sub

    <Fact>
    Public Sub Interface_Password_Guards_The_Settings()
        Run(Sub() Click(frmMainInterface.MenuItem33), Sub(frmPassword As frmSetInterfacePassword)
                                                            frmPassword.txtPassword.Text = "secret"
                                                            frmPassword.txtConfirm.Text = "secret"
                                                            Click(frmPassword.btnSave)
                                                        End Sub)
        Assert.True(bolSettingsPasswordEnabled)
        ' A wrong settings password refuses the change.
        bolSettingsPasswordSucessLogin = False
        ' Editing the profile text asks for the settings password, answered wrongly here, so the
        ' edit must not mark the settings as changed.
        Run(Sub() frmMainInterface.txtOutlookProfile.Text = "Other", Sub(frmAsk As frmUserSettingsPassword)
                                                                         frmAsk.txtPassword.Text = "wrong"
                                                                         Click(frmAsk.btnOK)
                                                                     End Sub)
        ' Skip(Count - 2) keeps the last two messages, in the order shown.
        Assert.Equal({"Wrong password.", "You do not have permission to modify the settings. No settings will be saved."}, colMessages.Skip(colMessages.Count - 2))
        Assert.False(frmMainInterface.bolUserSettingsChanged)
        bolSettingsPasswordEnabled = False
    End Sub

    <Fact>
    Public Sub Refresh_Users_Adds_The_Act_Users()
        ' The refresh reads the ACT! users into the sync database's Users table, counted
        ' afterwards.
        Run(Sub() Click(frmMainInterface.MenuItem11))
        Assert.Equal("User list has been refreshed. You must now restart torvolio Sync.", colMessages.Last())
        ' The sample database's three users.
        Assert.Equal(3, Count("Users"))
    End Sub

    <Fact>
    Public Sub Refresh_Contact_Fields_Stores_The_Act_Contact_Fields()
        ' One Field_Match row is expected for each ACT! contact field: 49.
        Run(Sub() Click(frmMainInterface.MenuItem186))
        Assert.Equal("torvolio Sync must now exit.", colMessages.Last())
        ' One row for each of the sample database's contact fields.
        Assert.Equal(49, Count("Field_Match"))
    End Sub

    ' Refresh Round Robbin User List adds the checked users after the highest order listed, once.
    <Fact>
    Public Sub Refresh_Round_Robin_List_Adds_Each_Checked_User_Once_After_The_Highest_Order()
        ' The users listed as the start lists them.
        frmMainInterface.ListUsers.Items.Clear()
        ' The list is cleared and rebuilt from the database as the start builds it, so its items
        ' match a fresh start.
        Run(Sub() User_Data_Retrieve_To_List())
        frmMainInterface.Current_User = frmMainInterface.ListUsers.Items(0)
        ' Round robin ownership lists the checked user, Alex Admin, whose order is then set to 3.
        frmMainInterface.ComboFormParsePostActionOwnership.SelectedIndex = 1
        Dim lstRoundRobin As ListView = frmMainInterface.ListFormUsersRoundRobbin
        ' Reading Handle creates the list's window, because a ListView keeps a selection only once
        ' its window exists. Without it, the selection on the next line would be lost.
        lstRoundRobin.Handle.ToString()
        lstRoundRobin.Items(0).Selected = True
        ' The order prompt has no form type of its own here, so its first TextBox and the button
        ' labelled OK are found among its controls.
        Run(Of Form)(Sub() Click(frmMainInterface.ChangeOrderNumberToolStripMenuItem), Sub(frmInput)
                                                                                          frmInput.Controls.OfType(Of TextBox).First().Text = "3"
                                                                                          frmInput.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                                                                                      End Sub)
        frmMainInterface.ListUsers.Items(1).Checked = True
        ' Clicked twice: the second refresh must add nothing, which shows that each checked user
        ' is added only once.
        Run(Sub() Click(frmMainInterface.MenuItem205))
        Run(Sub() Click(frmMainInterface.MenuItem205))
        ' Alex keeps order 3, and Chris Sales is added one past the highest order: 3 + 1 = 4.
        Assert.Equal({"3 Alex Admin", "4 Chris Sales"}, lstRoundRobin.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & " " & i.SubItems(1).Text))
    End Sub
End Class
