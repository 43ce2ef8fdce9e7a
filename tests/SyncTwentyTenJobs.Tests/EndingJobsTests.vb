Imports System.Runtime.CompilerServices

''' <summary>
''' The main window's jobs that end the program once done (VB's End). Each test runs its job in a
''' program of its own, this test assembly started with the test's name (Main): there the job's world
''' is built inside this world's work folder and the job, clicked from its menu, ends the program; the
''' test then checks the world that the job left.
''' </summary>
Public Class EndingJobsTests
    Inherits JobsWorld

    ''' <summary>Set in the job's own program.</summary>
    Private Shared bolJobProgram As Boolean

    ''' <summary>The job's own program: runs the named test, whose job ends the program.</summary>
    <STAThread>
    Public Shared Sub Main(ByVal astrArgs As String())
        bolJobProgram = True
        Dim oWorld As New EndingJobsTests
        ' Mono finalizes the main window when the program ends, and its Dispose then writes a status
        ' line to the status form's list with GDI+ gone: the program would end in an error after the job.
        GC.SuppressFinalize(frmMainInterface)
        GetType(EndingJobsTests).GetMethod(astrArgs(0)).Invoke(oWorld, Nothing)
    End Sub

    ''' <summary>
    ''' In the job's own program, runs the job; here, starts that program for the calling test and,
    ''' once the job has ended it, gives the work folder of the world the job ran in.
    ''' </summary>
    Private Function Run_Ending(ByVal oJob As Action, <CallerMemberName> Optional ByVal strTest As String = Nothing) As String
        If bolJobProgram Then
            oJob()
            ' The job did not end the program.
            Environment.Exit(1)
        End If
        Dim oStart As New ProcessStartInfo("mono", """" & GetType(EndingJobsTests).Assembly.Location & """ " & strTest) With {.UseShellExecute = False}
        ' The job's world makes its work folder in the temporary folder: this world's, deleted with it.
        oStart.EnvironmentVariables("TMPDIR") = strWork
        Using oProgram As Process = Process.Start(oStart)
            Dim bolEnded As Boolean = oProgram.WaitForExit(60000)
            If Not bolEnded Then oProgram.Kill()
            Assert.True(bolEnded, "The job did not end the program.")
            Assert.Equal(0, oProgram.ExitCode)
        End Using
        Return Directory.GetDirectories(strWork, "SyncTwentyTenTools.Tests.*").Single()
    End Function

    ''' <summary>The first column of the query's rows on the sync database of the world in this folder.</summary>
    Private Shared Function Rows(ByVal strWorld As String, ByVal strSQL As String) As List(Of String)
        Dim oConnection As New ADODB.Connection
        oConnection.Open("Provider=Microsoft.ACE.OLEDB.15.0;Data Source=" & Path.Combine(strWorld, "123syncU1Index.accdb"))
        Dim rsRows As ADODB.Recordset = oConnection.Execute(strSQL)
        Rows = New List(Of String)
        Do While Not rsRows.EOF
            Rows.Add(CStr(rsRows.Fields(0).Value))
            rsRows.MoveNext()
        Loop
        oConnection.Close()
    End Function

    <Fact>
    Public Sub Reset_Indexing_Database_Deletes_It()
        Dim strWorld As String = Run_Ending(Sub() Run(Sub() Click(frmMainInterface.MenuItem65)))
        Assert.False(File.Exists(Path.Combine(strWorld, "123syncU1Index.accdb")))
    End Sub

    <Fact>
    Public Sub Remove_Duplicate_User_Removes_Only_The_Current_Users_Rows()
        Dim strWorld As String = Run_Ending(Sub()
                                                Execute("INSERT INTO Users (ID, UserName, ACT_Item_ID, Enabled) VALUES (4, 'Alex Admin', '" & frmMainInterface.txtCurrentUserID.Text & "', 1)")
                                                Execute("INSERT INTO ActivitiesEnabled (Contact_Index_ID, ActivityName) VALUES (4, 'Call')")
                                                Execute("INSERT INTO EmailSettings (UserID) VALUES (4)")
                                                Run(Sub() Click(frmMainInterface.MenuRemoveDuplicateUser))
                                            End Sub)
        Assert.Equal({"4", "4", "4"}, {"SELECT ID FROM Users WHERE UserName = 'Alex Admin'", "SELECT Contact_Index_ID FROM ActivitiesEnabled", "SELECT UserID FROM EmailSettings"}.SelectMany(Function(q) Rows(strWorld, q)))
    End Sub

    <Fact>
    Public Sub Change_Database_Path_Stores_The_Picked_Act_Database()
        Dim strPicked As String = Path.Combine(strInstall, "ActSample", "Sample.pad")
        Dim strWorld As String = Run_Ending(Sub() Run(Sub() Click(frmMainInterface.MenuChangeDatabasePath), Sub(frmDialog As Form) Pick_File(frmDialog, strPicked)))
        Assert.Equal({strPicked}, Rows(strWorld, "SELECT Database FROM Database_Setting"))
    End Sub

    <Fact>
    Public Sub Select_Index_Database_Stores_The_Picked_Database_In_Setting_2()
        Dim strPicked As String = Path.Combine(strInstall, "123syncU1Index.accdb")
        Run_Ending(Sub() Run(Sub() Click(frmMainInterface.MenuItem122), Sub(frmDialog As Form) Pick_File(frmDialog, strPicked)))
        ' As the job's program left it (the test restores setting 2 when it ends).
        Assert.Equal(strPicked, Get_Application_Registry_Data(2))
    End Sub

    <Fact>
    Public Sub Remove_Non_Existent_Users_Keeps_Only_The_Act_Users()
        Dim strWorld As String = Run_Ending(Sub()
                                                Execute("INSERT INTO Users (UserName, ACT_Item_ID) VALUES ('Gone User', '11111111-0000-0000-0000-000000000009')")
                                                Run(Sub() Click(frmMainInterface.MenuItem202))
                                            End Sub)
        Assert.Equal({"Alex Admin", "Chris Sales", "Sam Support"}, Rows(strWorld, "SELECT UserName FROM Users ORDER BY UserName"))
    End Sub

    ' The administrator's name typed in another case than the ACT! logon: he is still the user shown at the next start (setting 10).
    <Fact>
    Public Sub Browse_Takes_The_Administrators_Name_In_Any_Case()
        Set_Registry_Data(10, "")
        Dim strWorld As String = Run_Ending(Sub() Run(Sub() Click(frmMainInterface.BrowseForDatabase), Sub(frmForm As Form)
                                                                                                           If TypeOf frmForm Is frmValidateUser Then
                                                                                                               CType(frmForm, frmValidateUser).txtUsername.Text = "alex admin"
                                                                                                               CType(frmForm, frmValidateUser).txtPassword.Text = "admin"
                                                                                                           ElseIf frmForm.GetType().Namespace <> GetType(frmMain).Namespace Then
                                                                                                               Pick_File(frmForm, Path.Combine(strInstall, "ActSample", "Sample.pad"))
                                                                                                           End If
                                                                                                       End Sub))
        Assert.Equal(Rows(strWorld, "SELECT ID FROM Users WHERE UserName = 'Alex Admin'"), {CStr(Get_Application_Registry_Data(10))})
    End Sub

    <Fact>
    Public Sub Enable_All_Users_Enables_Every_User()
        Dim strWorld As String = Run_Ending(Sub()
                                                Execute("UPDATE Users SET Enabled = 0")
                                                Run(Sub() Click(frmMainInterface.MenuItem69))
                                            End Sub)
        Assert.Equal({"Alex Admin", "Chris Sales", "Sam Support"}, Rows(strWorld, "SELECT UserName FROM Users WHERE Enabled <> 0 ORDER BY UserName"))
    End Sub

    <Fact>
    Public Sub Refresh_Activities_Stores_The_Act_Activity_Types_And_Fields()
        Dim strWorld As String = Run_Ending(Sub() Run(Sub() Click(frmMainInterface.MenuItem185)))
        ' The sample database's activity types and activity fields.
        Assert.Equal({"4", "9"}, {"Activities", "Activity_Fields"}.SelectMany(Function(t) Rows(strWorld, "SELECT COUNT(*) FROM " & t)))
    End Sub

    <Fact>
    Public Sub Refresh_Opportunity_Lists_Stores_The_Act_Opportunity_Stages_And_Fields()
        Dim strWorld As String = Run_Ending(Sub() Run(Sub() Click(frmMainInterface.MenuItem204)))
        ' The sample database's opportunity stages and opportunity fields.
        Assert.Equal({"4", "7"}, {"Opportunity_Stage", "Opportunity_Fields"}.SelectMany(Function(t) Rows(strWorld, "SELECT COUNT(*) FROM " & t)))
    End Sub

    <Fact>
    Public Sub Browse_Logs_On_To_The_Picked_Act_Database_And_Adds_Its_Users()
        Dim strPicked As String = Path.Combine(strInstall, "ActSample", "Sample.pad")
        ' The file dialog, then the ACT! login, which the administrator gives (the country codes are left as they are).
        Dim strWorld As String = Run_Ending(Sub() Run(Sub() Click(frmMainInterface.BrowseForDatabase), Sub(frmForm As Form)
                                                                                                           If TypeOf frmForm Is frmValidateUser Then
                                                                                                               CType(frmForm, frmValidateUser).txtUsername.Text = "Alex Admin"
                                                                                                               CType(frmForm, frmValidateUser).txtPassword.Text = "admin"
                                                                                                           ElseIf frmForm.GetType().Namespace <> GetType(frmMain).Namespace Then
                                                                                                               Pick_File(frmForm, strPicked)
                                                                                                           End If
                                                                                                       End Sub))
        Assert.Equal({strPicked}, Rows(strWorld, "SELECT Database FROM Database_Setting"))
        Assert.Equal({"Alex Admin", "Chris Sales", "Sam Support"}, Rows(strWorld, "SELECT UserName FROM Users ORDER BY UserName"))
    End Sub
End Class
