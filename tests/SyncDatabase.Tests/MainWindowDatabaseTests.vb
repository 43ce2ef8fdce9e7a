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
    ''' A new user's index tables: made once, found afterwards, and keyed on the ACT! id, so that a
    ''' second row for the same item is refused.
    ''' </summary>
    <Fact>
    Public Sub IndexTablesAreMadeOnceAndKeyedOnTheActId()
        Assert.False(Does_SQL_Table_Exist("SyncContacts_User1"))
        Assert.True(Create_Index_Tablename("SyncContacts_User1", IndexTableType.iContactsAndCompanies))
        Assert.True(Create_Index_Tablename("User1_Activities", IndexTableType.iCalendar))
        Assert.True(Does_SQL_Table_Exist("SyncContacts_User1"))
        Assert.True(Does_SQL_Table_Exist("User1_Activities"))
        Assert.False(Create_Index_Tablename("SyncContacts_User1", IndexTableType.iContactsAndCompanies))

        Dim rstIndex As New ADODB.Recordset
        Assert.Equal(1S, Open_Records("SyncContacts_User1", ADODB.CursorLocationEnum.adUseServer, "test", rstIndex))
        rstIndex.Index = "idxACT_Item_ID"
        For Each strName As String In {"Ann", "Ann again"}
            rstIndex.AddNew()
            rstIndex.Fields("ACT_Item_ID").Value = "a-id"
            rstIndex.Fields("Name").Value = strName
            If strName = "Ann" Then rstIndex.Update()
        Next
        Assert.ThrowsAny(Of Exception)(Sub() rstIndex.Update())
        rstIndex.CancelUpdate()
        rstIndex.Requery()
        rstIndex.Seek("A-ID", ADODB.SeekEnum.adSeekFirstEQ)
        Assert.Equal("Ann", rstIndex.Fields("Name").Value)
        Assert.Equal(1, rstIndex.RecordCount)
    End Sub

End Class
