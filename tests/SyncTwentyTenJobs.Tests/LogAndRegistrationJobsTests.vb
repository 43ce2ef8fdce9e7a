''' <summary>The processing and e-mail logs, and the Registration and Help menus (Open Log and Purchase: SyncTwentyTen.Tests' StartTests).</summary>
Public Class LogAndRegistrationJobsTests
    Inherits JobsWorld

    ' There is no web browser or text viewer here: the link to the page or file that opens is copied for the user.

    <Fact>
    Public Sub Clear_Log_Removes_The_Processing_Log()
        File.WriteAllText(Log_Filename, "Done Synchronizing. End.")
        Run(Sub() Click(frmMainInterface.MenuItem68))
        Assert.Equal("Processing Log Cleared.", colMessages.Last())
        Assert.False(File.Exists(Log_Filename))
    End Sub

    <Fact>
    Public Sub Open_Past_Log_Opens_The_Log_Picked_In_The_Logs_Folder()
        Dim strPastLog As String = Path.Combine(strWork, "log.2026-12-01.txt")
        File.WriteAllText(strPastLog, "Done Synchronizing. End.")
        ' The dialog opens in the processing log's folder: the name alone picks the file.
        Run(Sub() Click(frmMainInterface.MenuItem154), Sub(frmDialog As Form) Pick_File(frmDialog, "log.2026-12-01.txt"))
        Assert.StartsWith("The file: " & strPastLog & " failed to open.", colMessages.Single())
        Assert.Equal(strPastLog & " ", Clipboard.GetText())
    End Sub

    <Fact>
    Public Sub Email_Log_Puts_The_Log_In_A_Draft_To_Support()
        File.WriteAllText(Log_Filename, "Done Synchronizing. End.")
        Run(Sub() Click(frmMainInterface.MenuItem52))
        Assert.Empty(colMessages.Where(Function(m) Not m.StartsWith("Error on Retrieve history id")))
        ' The new mail is shown for the user to send.
        Dim frmMail As Form = Application.OpenForms.Cast(Of Form).Single(Function(f) f.Text = "Log File for User: Alex Admin")
        Assert.Contains("To: support@vendor.example", frmMail.Controls(0).Text)
        frmMail.Close()
    End Sub

    <Fact>
    Public Sub Request_Licence_Activation_Opens_The_Registration_Page_For_One_User()
        Run(Sub() Click(frmMainInterface.MenuLActivation1))
        Assert.Equal("Please follow the directions Emailed to you to activate your product.", colMessages.Last())
        Assert.Contains("&product=torvolio Sync - 1 User&", Clipboard.GetText())
        Assert.Contains("&productusers=1&", Clipboard.GetText())
    End Sub

    <Fact>
    Public Sub A_Wrong_Unlock_Code_Is_Refused_And_No_Key_Is_Made()
        Dim strUnlock As String = Get_Registration_Data(501)
        Run(Sub() Click(frmMainInterface.MenuUnlock1), Sub(frmCode As frmLicense)
                                                                frmCode.txtLicense.Text = "ABCDE-FGHI-JKLM-NOPQ"
                                                                frmCode.txtUnlockCode.Text = "12345-6789-0123-4567"
                                                                Click(frmCode.SaveData)
                                                            End Sub)
        Assert.Equal({"Invalid Keycode. Please try again."}, colMessages)
        Assert.True(bolTemporary_License)
        Assert.Equal(strUnlock, Get_Registration_Data(501))
    End Sub

    <Fact>
    Public Sub About_Shows_The_Program()
        Run(Sub() Click(frmMainInterface.mnuAboutACT2OPro), Sub(frmAboutBox As frmAbout) Assert.StartsWith("Version " & GetType(frmAbout).Assembly.GetName().Version.ToString() & " for Act! ", frmAboutBox.lblVersion.Text))
    End Sub
End Class
