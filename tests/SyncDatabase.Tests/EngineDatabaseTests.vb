Imports Sync_SVC

''' <summary>
''' The sync engine's own data routines on a sync database made from the install folder's template.
''' </summary>
Public Class EngineDatabaseTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own folder, and Dispose deletes it.
    ''' </summary>
    Private ReadOnly strFolder As String = Path.Combine(Path.GetTempPath(), "SyncDatabase.Tests." & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(strFolder)
        ' The template lies three levels above the test assembly. Each test works on a copy, so
        ' every test starts from the template. MainSyncDBPath and Log_Filename are shared engine
        ' fields, set here so that its routines use the copy and log beside it.
        Dim strInstall As String = Path.Combine(Path.GetDirectoryName(GetType(EngineDatabaseTests).Assembly.Location), "..", "..", "..", "install")
        MainSyncDBPath = Path.Combine(strFolder, "123syncU1Index.accdb")
        File.Copy(Path.Combine(strInstall, "123syncU1Index.accdb"), MainSyncDBPath)
        Log_Filename = Path.Combine(strFolder, "log.txt")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(strFolder, True)
    End Sub

    ''' <summary>
    ''' Opens the query through the engine's Open_Records in mode 2, which must return 1. It then
    ''' gives one field of each row as text, in the order read, and closes the recordset.
    ''' </summary>
    Private Function Rows(strQuery As String, strField As String) As List(Of String)
        Dim rstRecords As New ADODB.Recordset
        Dim lstValues As New List(Of String)
        Assert.Equal(1S, Open_Records(strQuery, 2, "test", rstRecords))
        Do Until rstRecords.EOF
            lstValues.Add(CStr(rstRecords.Fields(strField).Value))
            rstRecords.MoveNext()
        Loop
        Close_Records(rstRecords)
        Return lstValues
    End Function

    <Fact>
    Public Sub AFailedOpenIsLoggedAndReturnsMinusOne()
        ' The missing table makes the open fail. The routine returns -1 and writes the module name
        ' it was given into the log.
        Assert.Equal(-1S, Open_Records("No_Such_Table", 2, "test module", New ADODB.Recordset))
        Assert.Contains("test module", File.ReadAllText(Log_Filename))
    End Sub

    <Fact>
    Public Sub CheckSumFoldsEveryCharacterIn()
        ' The character codes of "J" (&H4A) and "a" (&H61), XORed together with &H1C, give &H37.
        Assert.Equal(&H4A Xor &H61 Xor &H1C, CheckSum("Ja"))
    End Sub

    ''' <summary>
    ''' A user's contact index, made as the main window makes it, found by ACT! id (Seek on its
    ''' primary index) and by Outlook entry id (Find), and a row deleted.
    ''' </summary>
    <Fact>
    Public Sub TheContactIndexFindsAndDeletesItsRows()
        ' The table is made in SQL. Its primary index on ACT_Item_ID is what the Seek lookup uses.
        ' The second row has no Outlook update date.
        For Each strSQL As String In {"CREATE TABLE SyncContacts_User1 (ACT_Item_ID CHARACTER(36), ACT_Contact_ID CHARACTER(36), ACT_Item_Update_Date DATETIME, Outlook_EntryID VARCHAR(255) WITH COMPRESSION, Outlook_Update_Date DATETIME, Name VARCHAR(255) WITH COMPRESSION, Change_Check VARCHAR(140) WITH COMPRESSION)",
                                      "CREATE INDEX idxACT_Item_ID ON SyncContacts_User1(ACT_Item_ID) WITH PRIMARY",
                                      "INSERT INTO SyncContacts_User1 (ACT_Item_ID, ACT_Contact_ID, Outlook_EntryID, Name, Outlook_Update_Date) VALUES ('b-id', 'b-contact', 'B-ENTRY', 'Bea', #1/2/2021#)",
                                      "INSERT INTO SyncContacts_User1 (ACT_Item_ID, ACT_Contact_ID, Outlook_EntryID, Name) VALUES ('a-id', 'a-contact', 'A-ENTRY', 'Ann')"}
            Act_On_Records(strSQL, "test", New ADODB.Recordset)
        Next
        ' The index routines find the user's table name in User_Database_Settings by position, so
        ' a single entry at index 0 is enough.
        ReDim User_Database_Settings(0)
        User_Database_Settings(0).strContacts_Index_Database = "SyncContacts_User1"

        Assert.True(Open_Contact_Index(0))
        Dim typRecord As Outlook_ID_Record = Get_Outlook_Record("b-id", 0)
        Assert.Equal({"B-ENTRY", "b-contact"}, {typRecord.EntryID, typRecord.ACT_ContactID})
        Assert.Equal(#1/2/2021#, typRecord.Outlook_Update_Date)
        ' An ID that is not in the table gives a record marked as new.
        Assert.True(Get_Outlook_Record("c-id", 0).New_Record)
        Assert.Equal("a-id", Get_ACT_Contact_ID_From_EntryID("A-ENTRY"))

        Delete_Record_From_Contacts_Database_By_ACTID("a-id")
        ' The index is closed before Rows reads the table through a separate recordset.
        Close_Contact_Index()
        Assert.Equal({"Bea"}, Rows("SyncContacts_User1", "Name"))
    End Sub

End Class
