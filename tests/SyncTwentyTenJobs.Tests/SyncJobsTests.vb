''' <summary>Synchronize and View: the sync engine run for the checked users, and the contacts a user would sync.</summary>
Public Class SyncJobsTests
    Inherits JobsWorld

    ''' <summary>
    ''' Process All Users and Process Selected User open the sync screen that Synchronize opens, for
    ''' their users; Synchronize, clicked there once, runs the engine and shows its log.
    ''' </summary>
    <Fact>
    Public Sub Synchronize_And_Process_Users_Run_The_Engine_For_Their_Users_And_Show_Its_Log()
        Dim strResult As String = Nothing
        ' The processing log that the start names, which the engine writes.
        Log_Filename = Get_Application_Registry_Data(1) & "pcrmlog\" & Today.Year & "-" & Today.Month & "-" & Today.Day & "-log.txt"
        frmMainInterface.ListUsers.Items(0).Checked = True
        ' A database setting changed in the window is saved before the run.
        frmMainInterface.bolDatabaseSettingsChanged = True
        For Each oMenuOrButton As Object In {frmMainInterface.MenuItem87, frmMainInterface.MenuItem88, frmMainInterface.Button6}
            Run(Sub() Click(oMenuOrButton),
                Sub(frmSync As frmPreConvertScreen)
                    Assert.Equal({"Alex Admin"}, frmSync.ListUsers.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                    If oMenuOrButton IsNot frmMainInterface.Button6 Then Return
                    Click(frmSync.btnSynchronize)
                    strResult = frmSync.txtResult.Text
                End Sub)
        Next
        ' The engine leaves its clean-up helper waiting to stop a later engine run.
        Stop_Started("syveVelCleanup.exe")
        Assert.StartsWith("Synchronization finished.", strResult)
        Assert.Contains("PROCESSING USER: ALEX ADMIN", strResult)
        Assert.Contains("--- SYNCHRONIZATION COMPLETED ---", strResult)
    End Sub

    <Fact>
    Public Sub View_Lists_The_Contacts_The_User_Would_Sync()
        Run(Sub() Click(frmMainInterface.ViewButton))
        Dim frmContacts = Opened(Of frmSelectContacts)()
        Assert.Equal(12, frmContacts.ListContacts.Items.Count)
        frmContacts.Close()
    End Sub
End Class
