''' <summary>
''' The tools' world, with what the main window's start sets for a trial (licence manager, 1000 users,
''' the purchase page), the ACT! version chosen, the registry's folders set for the programs that the
''' jobs start (restored afterwards), and Alex Admin selected in the users list as a click selects him.
''' </summary>
Public MustInherit Class JobsWorld
    Inherits ToolsWorld
    Implements IDisposable

    ' Sync database, install folder, ACT! version.
    Private ReadOnly aiSettings As Integer() = {2, 7, 116}
    Private ReadOnly astrSaved As String()

    Public Sub New()
        astrSaved = aiSettings.Select(Function(i) CStr(Get_Application_Registry_Data(i))).ToArray()
        For Each oSetting In aiSettings.Zip({MainSyncDBPath, Home_Directory, "21.1"}, Function(i, v) New With {i, v})
            Set_Registry_Data(oSetting.i, oSetting.v)
        Next
        ' The ACT! database and administrator login, as the start keeps them.
        Execute("UPDATE Database_Setting SET Database = '" & frmMainInterface.txtDatabase.Text & "'")
        Update_Main_Database_Username_And_Password("Alex Admin", "admin")
        ACT_Admin_Username = "Alex Admin"
        ACT_Admin_Password = "admin"
        Our_License_Manager = New Melritra54123
        Set_Registration_And_Encryption_Variables()
        ' The trial, as the first start makes it.
        If Not Our_License_Manager.Check_If_Software_Already_Installed Then
            Our_License_Manager.Create_Hidden_Key()
            Our_License_Manager.UserRegistry5 = CStr(495)
            Our_License_Manager.UserRegistry7 = CStr(Now)
            Our_License_Manager.varRegister243 = CStr(2)
            Our_License_Manager.varVersionCheck35 = CStr(DateAdd(DateInterval.Day, 7, Now))
        End If
        iMaxNumberOfUsers = 1000
        Reseller_Pages.strReseller_Purchase_Page_1_Users = "http://www.softvendor.example/purchase.htm"
        ' The list keeps a selection only once its window exists.
        frmMainInterface.ListUsers.Handle.ToString()
        frmMainInterface.ListUsers.Items(0).Selected = True
        frmMainInterface.txtACTUserPassword.Text = "admin"
    End Sub

    Public Shadows Sub Dispose() Implements IDisposable.Dispose
        For iSetting As Integer = 0 To aiSettings.Length - 1
            Set_Registry_Data(aiSettings(iSetting), astrSaved(iSetting))
        Next
        MyBase.Dispose()
    End Sub

    Private ReadOnly colBefore As New HashSet(Of Integer)(Process.GetProcesses().Select(Function(p) p.Id))

    ''' <summary>Stops the programs of this name that the test started, found by their command line (Mono names them all "mono"); how many.</summary>
    Protected Function Stop_Started(ByVal strProgram As String) As Integer
        Threading.Thread.Sleep(500)
        Dim colStarted = Process.GetProcesses().Where(Function(p) Not colBefore.Contains(p.Id) AndAlso File.Exists("/proc/" & p.Id & "/cmdline") AndAlso
                                                          File.ReadAllText("/proc/" & p.Id & "/cmdline").Contains(strProgram)).ToList()
        colStarted.ForEach(Sub(p) p.Kill())
        Return colStarted.Count
    End Function

    ''' <summary>Types the file's full path in Mono's file dialog and presses its Open button, as a user does.</summary>
    Protected Shared Sub Pick_File(ByVal frmDialog As Form, ByVal strFile As String)
        frmDialog.Controls.OfType(Of ComboBox).Single(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = strFile
        frmDialog.AcceptButton.PerformClick()
    End Sub
End Class
