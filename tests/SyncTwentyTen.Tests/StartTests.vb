''' <summary>The main window's start on a new machine.</summary>
Public Class StartTests
    Inherits MainWindowTest

    <Fact>
    Public Sub FirstStartMakesTheTrialAndTheSyncDatabaseThenTheChosenACTDatabaseListsItsUsers()
        Dim oMainWindow As frmMain = Start()

        Assert.True(oMainWindow.Visible)
        Assert.Contains("Days Left Until Expiration: 15", colMessages)
        Assert.True(bolTemporary_License)
        Assert.True(File.Exists(Path.Combine(strHome, "torvolio-Sync-2014", "123syncU1Index.accdb")))
        Assert.Equal(0, oMainWindow.ListUsers.Items.Count)
        oMainWindow.Dispose()

        oMainWindow = Start_With_Sample_Database()

        Assert.Equal(Path.Combine(strHome, "Sample.pad"), oMainWindow.txtDatabase.Text)
        Assert.Equal({"Alex Admin", "Chris Sales", "Sam Support"}, oMainWindow.ListUsers.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).OrderBy(Function(s) s).ToArray())
    End Sub

    <Fact>
    Public Sub AnExpiredTrialStartsWithoutALicenceAndRefusesTheAdministration()
        Start().Dispose()
        Set_Registration_Data(2, Today.AddDays(-1))

        Dim oMainWindow As frmMain = Start()

        Assert.Contains("Your License has Expired!", colMessages)
        Assert.False(bolValidLicense)
        Click(oMainWindow.MenuChangeAdminLogin)
        Assert.Equal("Your license has expired.", colMessages.Last())
    End Sub

    <Fact>
    Public Sub TheCommandLineNamesTheSyncDatabase()
        Dim strDatabase As String = Path.Combine(strHome, "other.accdb")
        File.Copy(Path.Combine(strInstall, "123syncU1Index.accdb"), strDatabase)

        Start(strDatabase)

        Assert.Equal(strDatabase, MainSyncDBPath)
    End Sub
End Class
