''' <summary>The main window's start on a new machine.</summary>
Public Class StartTests
    Inherits MainWindowTest

    ''' <summary>
    ''' The first start makes the trial, the sync database and today's processing log, which Open Log
    ''' opens; once an ACT! database is chosen, the next start lists its users, and Purchase opens the
    ''' purchase page. No text viewer or browser is here: what opens is copied for the user.
    ''' </summary>
    <Fact>
    Public Sub FirstStartMakesTheTrialTheSyncDatabaseAndTheLogThenTheChosenACTDatabaseListsItsUsers()
        Dim oMainWindow As frmMain = Start()

        Assert.Contains("Days Left Until Expiration: 15", colMessages)
        Assert.True(bolTemporary_License)
        Assert.True(File.Exists(Path.Combine(strHome, "torvolio-Sync-2014", "123syncU1Index.accdb")))
        Assert.Equal(0, oMainWindow.ListUsers.Items.Count)
        Click(oMainWindow.MenuItem67)
        Assert.Equal(Get_Application_Registry_Data(1) & "pcrmlog\" & Today.Year & "-" & Today.Month & "-" & Today.Day & "-log.txt", Clipboard.GetText())
        oMainWindow.Dispose()

        oMainWindow = Start_With_Sample_Database()

        Assert.Equal(Path.Combine(strHome, "Sample.pad"), oMainWindow.txtDatabase.Text)
        Assert.Equal({"Alex Admin", "Chris Sales", "Sam Support"}, oMainWindow.ListUsers.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).OrderBy(Function(s) s).ToArray())
        ' No reseller file in the install folder: the vendor's own page.
        Click(oMainWindow.mnuPurchase)
        Assert.Equal("http://www.softvendor.example/purchase.htm", Clipboard.GetText())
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

    ''' <summary>
    ''' Under Mono the window scales its controls once as it is shown; a control anchored to its tab
    ''' page's sides was scaled a second time by the page's resize (the Email tab's inner tabs, the
    ''' activities list, the notes box, the activities' custom fields box).
    ''' </summary>
    <Fact>
    Public Sub EveryControlIsShownAtTheWindowsOwnScale()
        Dim frmDesigned As New frmMain
        Dim oMainWindow As frmMain = Start()
        Dim sScale As Single = CSng(oMainWindow.SSTab1.Width / frmDesigned.SSTab1.Width)
        Dim colShrunk As New List(Of String)
        Dim oCompare As Action(Of Control, Control) = Nothing
        oCompare = Sub(oDesigned, oShown)
                       For iControl As Integer = 0 To oDesigned.Controls.Count - 1
                           Dim oSize As Drawing.Size = oDesigned.Controls(iControl).Size
                           If (oSize.Width > 40 AndAlso oShown.Controls(iControl).Width < oSize.Width * sScale * 0.75) OrElse (oSize.Height > 40 AndAlso oShown.Controls(iControl).Height < oSize.Height * sScale * 0.75) Then colShrunk.Add(oShown.Controls(iControl).Name)
                           oCompare(oDesigned.Controls(iControl), oShown.Controls(iControl))
                       Next
                   End Sub
        oCompare(frmDesigned, oMainWindow)
        frmDesigned.Dispose()

        Assert.Empty(colShrunk)
    End Sub

    <Fact>
    Public Sub TheCommandLineNamesTheSyncDatabase()
        Dim strDatabase As String = Path.Combine(strHome, "other.accdb")
        File.Copy(Path.Combine(strInstall, "123syncU1Index.accdb"), strDatabase)

        Start(strDatabase)

        Assert.Equal(strDatabase, MainSyncDBPath)
    End Sub

    <Fact>
    Public Sub TheFirstStartShowsTheEmailTimeOffsetsItStores()
        Dim oMainWindow As frmMain = Start()

        Assert.Equal({"12", "2"}, {Get_Application_Registry_Data(540), Get_Application_Registry_Data(541)})
        Assert.Equal({"Email Inbox Time Offset (In Hours): -12", "Email Sent Items Time Offset (In Hours): -2"}, {oMainWindow.MenuItem233.Text, oMainWindow.MenuItem234.Text})
    End Sub
End Class
