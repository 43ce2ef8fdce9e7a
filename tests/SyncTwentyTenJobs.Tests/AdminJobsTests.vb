''' <summary>Sync database administration from the main window's Tools > Administration menus.</summary>
Public Class AdminJobsTests
    Inherits JobsWorld

    ''' <summary>The first value that the query gives on the sync database.</summary>
    Private Function Query(ByVal strSQL As String) As Object
        Dim oConnection As New ADODB.Connection
        oConnection.Open("Provider=Microsoft.ACE.OLEDB.15.0;Data Source=" & MainSyncDBPath)
        Query = oConnection.Execute(strSQL).Fields(0).Value
        oConnection.Close()
    End Function

    ''' <summary>The number of rows in the sync database's table.</summary>
    Private Function Count(ByVal strTable As String) As Integer
        Dim oConnection As New ADODB.Connection
        oConnection.Open("Provider=Microsoft.ACE.OLEDB.15.0;Data Source=" & MainSyncDBPath)
        Count = oConnection.Execute("SELECT * FROM " & strTable).RecordCount
        oConnection.Close()
    End Function

    <Fact>
    Public Sub Copy_User_Settings_Copies_The_Current_Users_Settings_To_The_Checked_Users()
        ' Chris Sales checked in the users list as a click checks him.
        Run(Sub() frmMainInterface.ListUsers.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "Chris Sales").Checked = True)
        ' No setting pending in the window: the stored ones are copied.
        frmMainInterface.bolUserSettingsChanged = False
        Execute("UPDATE Users SET Conversion_Type = 3, Tag_Calls_Text = 'Call:' WHERE ID = " & frmMainInterface.txtA2OID.Text)
        Run(Sub() Click(frmMainInterface.MenuItem141), Sub(frmCopy As frmCopyUserSettings)
                                                              Assert.Equal({"Chris Sales"}, frmCopy.ListDestinationUsers.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                                                              Click(frmCopy.Button1)
                                                          End Sub)
        Assert.Equal("All settings have been copied.", colMessages.Last())
        Assert.Equal("3 Call:", CStr(Query("SELECT Conversion_Type || ' ' || Tag_Calls_Text FROM Users WHERE UserName = 'Chris Sales'")))
    End Sub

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
        Execute("INSERT INTO " & frmMainInterface.txtCalendarDatabaseName.Text & " (Regarding, ACT_Item_ID) VALUES ('Call Maria', '33333333-0000-0000-0000-000000000001')")
        Run(Sub() Click(frmMainInterface.MenuItem77))
        Dim frmList = Opened(Of frmToolsListActivitiesDatabase)()
        Run(Sub() Click(frmList.AllContacts))
        frmList.Close()
        Assert.Empty(colMessages.Where(Function(m) Not m.StartsWith("Error on Retrieve history id")))
        Assert.Equal({"Call Maria"}, frmList.ListCalendar.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
    End Sub

    <Fact>
    Public Sub Database_Fix_Opens_From_The_Menu()
        Run(Sub() Click(frmMainInterface.MenuItem72), Sub(frmFix As frmDatabaseFix) Assert.Equal("", frmFix.txtDatabaseToFix.Text))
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
        Run(Sub() frmMainInterface.txtOutlookProfile.Text = "Other", Sub(frmAsk As frmUserSettingsPassword)
                                                                         frmAsk.txtPassword.Text = "wrong"
                                                                         Click(frmAsk.btnOK)
                                                                     End Sub)
        Assert.Equal({"Wrong password.", "You do not have permission to modify the settings. No settings will be saved."}, colMessages.Skip(colMessages.Count - 2))
        Assert.False(frmMainInterface.bolUserSettingsChanged)
        bolSettingsPasswordEnabled = False
    End Sub

    <Fact>
    Public Sub Refresh_Users_Adds_The_Act_Users()
        Run(Sub() Click(frmMainInterface.MenuItem11))
        Assert.Equal("User list has been refreshed. You must now restart torvolio Sync.", colMessages.Last())
        ' The sample database's three users.
        Assert.Equal(3, Count("Users"))
    End Sub

    <Fact>
    Public Sub Refresh_Contact_Fields_Stores_The_Act_Contact_Fields()
        Run(Sub() Click(frmMainInterface.MenuItem186))
        Assert.Equal("torvolio Sync must now exit.", colMessages.Last())
        ' One row for each of the sample database's contact fields.
        Assert.Equal(49, Count("Field_Match"))
    End Sub

    ''' <summary>Runs a private step of the main window, as its menu item does before the program exits.</summary>
    Private Sub Run_Step(ByVal strStep As String)
        Run(Sub() GetType(frmMain).GetMethod(strStep, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frmMainInterface, Nothing))
    End Sub

    ' Refresh Activities List and Fields ends the program once the activity types are stored.
    <Fact>
    Public Sub Refresh_Activities_Stores_The_Act_Activity_Types()
        Run_Step("Refresh_Activities")
        Assert.Empty(colMessages)
        ' The sample database's activity types and activity fields.
        Assert.Equal({4, 9}, {Count("Activities"), Count("Activity_Fields")})
    End Sub

    ' Refresh Opportunity Lists and Fields ends the program once the lists and fields are stored.
    <Fact>
    Public Sub Refresh_Opportunities_Stores_The_Act_Opportunity_Lists_And_Fields()
        ACT_Login_With_Username_And_Password("Alex Admin", "Alex Admin", "admin", frmMainInterface.txtDatabase.Text, False)
        Run_Step("Refresh_Opportunity_Lists")
        Run(Sub() Refresh_Opportunities_Fields_DB_On_An_Open_ACTFM())
        Assert.Empty(colMessages)
        Assert.Equal({4, 7}, {Count("Opportunity_Stage"), Count("Opportunity_Fields")})
    End Sub
End Class
