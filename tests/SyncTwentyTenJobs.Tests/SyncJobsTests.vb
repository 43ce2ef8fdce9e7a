''' <summary>Synchronize and View: the sync engine run for the checked users, and the contacts a user would sync.</summary>
Public Class SyncJobsTests
    Inherits JobsWorld

    ''' <summary>Runs the job; on the sync screen, clicks Synchronize and keeps what it shows.</summary>
    Private Function Synchronize(ByVal oMenuOrButton As Object) As String
        Dim strResult As String = Nothing
        ' The processing log that the start names, which the engine writes.
        Log_Filename = Get_Application_Registry_Data(1) & "pcrmlog\" & Today.Year & "-" & Today.Month & "-" & Today.Day & "-log.txt"
        frmMainInterface.ListUsers.Items(0).Checked = True
        ' A database setting changed in the window is saved before the run.
        frmMainInterface.bolDatabaseSettingsChanged = True
        Run(Sub() Click(oMenuOrButton),
            Sub(frmSync As frmPreConvertScreen)
                Assert.Equal({"Alex Admin"}, frmSync.ListUsers.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                Click(frmSync.btnSynchronize)
                strResult = frmSync.txtResult.Text
            End Sub)
        ' The engine leaves its clean-up helper waiting to stop a later engine run.
        Stop_Started("syveVelCleanup.exe")
        Return strResult
    End Function

    <Fact>
    Public Sub Synchronize_Runs_The_Engine_For_The_Checked_Users_And_Shows_Its_Log()
        Dim strResult As String = Synchronize(frmMainInterface.Button6)
        Assert.StartsWith("Synchronization finished.", strResult)
        Assert.Contains("PROCESSING USER: ALEX ADMIN", strResult)
        Assert.Contains("--- SYNCHRONIZATION COMPLETED ---", strResult)
    End Sub

    <Fact>
    Public Sub Process_All_Users_Runs_The_Engine_For_The_Checked_Users()
        Assert.Contains("PROCESSING USER: ALEX ADMIN", Synchronize(frmMainInterface.MenuItem87))
    End Sub

    <Fact>
    Public Sub Process_Selected_User_Runs_The_Engine_For_That_User()
        Assert.Contains("PROCESSING USER: ALEX ADMIN", Synchronize(frmMainInterface.MenuItem88))
    End Sub

    <Fact>
    Public Sub View_Lists_The_Contacts_The_User_Would_Sync()
        Run(Sub() Click(frmMainInterface.ViewButton))
        Dim frmContacts = Opened(Of frmSelectContacts)()
        Assert.Equal(12, frmContacts.ListContacts.Items.Count)
        frmContacts.Close()
    End Sub
End Class
