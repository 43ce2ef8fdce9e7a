Imports Sync_Twenty_Ten

''' <summary>
''' The main window's own data routines on a sync database made from the install folder's template.
''' </summary>
Public Class MainWindowDatabaseTests
    Implements IDisposable

    Private ReadOnly strFolder As String = Path.Combine(Path.GetTempPath(), "SyncDatabase.Tests." & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(strFolder)
        Dim strInstall As String = Path.Combine(Path.GetDirectoryName(GetType(MainWindowDatabaseTests).Assembly.Location), "..", "..", "..", "install")
        MainSyncDBPath = Path.Combine(strFolder, "123syncU1Index.accdb")
        File.Copy(Path.Combine(strInstall, "123syncU1Index.accdb"), MainSyncDBPath)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(strFolder, True)
    End Sub

    ''' <summary>
    ''' A new user's index tables: made once, and found afterwards.
    ''' </summary>
    <Fact>
    Public Sub IndexTablesAreMadeOnce()
        Assert.False(Does_SQL_Table_Exist("SyncContacts_User1"))
        Assert.True(Create_Index_Tablename("SyncContacts_User1", IndexTableType.iContactsAndCompanies))
        Assert.True(Create_Index_Tablename("User1_Activities", IndexTableType.iCalendar))
        Assert.True(Does_SQL_Table_Exist("SyncContacts_User1"))
        Assert.True(Does_SQL_Table_Exist("User1_Activities"))
        Assert.False(Create_Index_Tablename("SyncContacts_User1", IndexTableType.iContactsAndCompanies))
    End Sub

End Class
