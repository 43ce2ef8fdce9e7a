''' <summary>The login tests of the main window's settings, against the ACT! and Outlook stand-ins.</summary>
Public Class LoginJobsTests
    Inherits JobsWorld

    <Fact>
    Public Sub Test_Login_Reports_The_Act_Login()
        Run(Sub() Click(frmMainInterface.TestLogin))
        Assert.Equal({"Login succeeded!"}, colMessages)
    End Sub

    <Fact>
    Public Sub Test_Outlook_Profile_Reports_The_Login()
        frmMainInterface.txtOutlookProfile.Text = "Outlook"
        Run(Sub() Click(frmMainInterface.Button17))
        Assert.Equal({"Succeeded login into profile: Outlook."}, colMessages)
    End Sub

    <Fact>
    Public Sub Test_Exchange_Login_Loads_The_Default_Folders()
        frmMainInterface.txtExchangeMailbox.Text = "alex.admin@example.com"
        frmMainInterface.ComboOutlookOrExchange.SelectedIndex = 1
        ' Shown by the start when a sync direction is on.
        frmMainInterface.MenuItem81.Visible = True
        Run(Sub() Click(frmMainInterface.btnTestExchangeLogin))
        Assert.Contains("Succeeded login into Exchange Mailbox: alex.admin@example.com.", colMessages)
        Assert.Equal("All folders have been set.", colMessages.Last())
        Assert.Equal({"Inbox", "Sent Items"}, {frmMainInterface.txtEmailInboxName.Text, frmMainInterface.txtEmailSentItemsName.Text})
    End Sub
End Class

''' <summary>The user's Outlook folders: the defaults, one picked, and a folder tree for all users.</summary>
Public Class FolderJobsTests
    Inherits JobsWorld

    <Fact>
    Public Sub Get_Default_Folders_Sets_The_Users_Contacts_Calendar_And_Tasks_Folders()
        Execute("UPDATE Users SET Contact_Folder_EntryID = NULL, Calendar_Folder_EntryID = NULL, Todo_Folder_EntryID = NULL")
        Run(Sub() Click(frmMainInterface.Button18))
        Assert.Empty(colMessages.Where(Function(m) Not m.StartsWith("Error on Retrieve history id")))
        Assert.Equal({"Contacts", "Tasks", "Calendar"}, {frmMainInterface.txtContactFolder.Text, frmMainInterface.txtTask_Folder.Text, frmMainInterface.txtAppointments_Folder.Text})
    End Sub

    <Fact>
    Public Sub Pick_Contacts_Folder_Sets_The_Folder_Picked()
        frmMainInterface.txtContactFolder.Text = ""
        Picking_Folder("Contacts", Sub() Run(Sub() Click(frmMainInterface.PictureBox1)))
        Assert.Equal("Contacts", frmMainInterface.txtContactFolder.Text)
    End Sub

    <Fact>
    Public Sub Create_Folder_Tree_Makes_The_Folders_And_Gives_Them_To_The_Users()
        Picking_Folder("Inbox", Sub() Run(Sub() Click(frmMainInterface.MenuItem2), Sub(frmTree As frmSelectTreeFormat) Click(frmTree.NextAction)))
        Dim oInbox = Outlook_Folder(Redemption.rdoDefaultFolders.olFolderInbox)
        Assert.Equal("Successfully created and mapped the folders.", colMessages.Last())
        Assert.Equal({"Calendar", "Contacts", "Tasks"}, oInbox.Folders.Cast(Of Redemption.RDOFolder).Select(Function(f) f.Name).OrderBy(Function(n) n))
        ' The user's contacts folder is now the tree's.
        Assert.Equal(oInbox.Folders.Item("Contacts").EntryID, frmMainInterface.txtContactsEntryID.Text)
    End Sub

    <Fact>
    Public Sub Pick_Inbox_Stores_The_Folder_Picked_In_The_Users_Email_Settings()
        ' The world's start picked the store's Inbox: the user picks another folder to integrate.
        Picking_Folder("Drafts", Sub() Run(Sub() Click(frmMainInterface.PictureBox3)))
        Assert.Equal("Drafts", frmMainInterface.txtEmailInboxName.Text)
        ' The engine reads the user's Inbox from the saved e-mail settings.
        Dim oConnection As New ADODB.Connection
        oConnection.Open("Provider=Microsoft.ACE.OLEDB.15.0;Data Source=" & MainSyncDBPath)
        Assert.Equal(Outlook_Folder(Redemption.rdoDefaultFolders.olFolderDrafts).EntryID, CStr(oConnection.Execute("SELECT EmailInboxEntryID FROM EmailSettings WHERE UserID = 1").Fields(0).Value))
        oConnection.Close()
    End Sub
End Class
