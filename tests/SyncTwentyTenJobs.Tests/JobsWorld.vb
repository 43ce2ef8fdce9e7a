''' <summary>
''' The tools' world, with the ACT! version chosen, the registry's folders set for the programs that
''' the jobs start (restored afterwards), and Alex Admin selected in the users list as a click selects him.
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
        ' The list keeps a selection only once its window exists.
        frmMainInterface.ListUsers.Handle.ToString()
        frmMainInterface.ListUsers.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "Alex Admin").Selected = True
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
