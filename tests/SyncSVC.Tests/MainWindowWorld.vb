Imports Microsoft.Win32
Imports Sync_Twenty_Ten

''' <summary>
''' The world the engine runs in, made as a user makes it on a new machine with the main window
''' (006) in this process: its first start on a work folder of its own (XDG_CONFIG_HOME is %APPDATA%
''' under Mono) makes the licence trial and the sync database; the administrator logs on to a copy of
''' the ACT! sample database there, which adds its users; each user to sync is selected, checked,
''' given the Outlook profile, its ACT! password and the store's default folders; closing the window
''' saves it. Message boxes are answered Yes, the welcome and evaluation screens closed, and other
''' dialogs answered as a test's Answer says. The registry keys the window writes are put back on
''' Dispose.
''' </summary>
Friend Class MainWindowWorld
    Implements IDisposable

    Private Const Settings As String = "Software\123Sync2014"
    Private ReadOnly astrKeys As String() = {Settings, "Software\Microsoft\Active Setup\Installed Components\{MSFT09ASD20KLJ-DSAFLOEI9309-EIJ90948IJIODL}", "Software\Microsoft\Active Setup\Installed Components\{390939623-34198JKLDS90-JKBOILKJDF0)"}
    Private ReadOnly colSaved As New Dictionary(Of String, Dictionary(Of String, Object))
    Private ReadOnly colSeen As New HashSet(Of Form)
    Private ReadOnly colAnswers As New Dictionary(Of Type, Action(Of Form))
    Private WithEvents DialogTimer As New Timer With {.Interval = 50}
    Friend Window As frmMain

    ''' <summary>The main window's first start, and the administrator's log on to the sample copied into the work folder.</summary>
    Public Sub New(ByVal strInstall As String, ByVal strConfig As String)
        For Each strKey As String In astrKeys
            Using oKey As RegistryKey = Registry.CurrentUser.CreateSubKey(strKey)
                colSaved(strKey) = oKey.GetValueNames().ToDictionary(Function(n) n, Function(n) oKey.GetValue(n))
            End Using
            Registry.CurrentUser.DeleteSubKeyTree(strKey)
        Next
        ' What the installer records.
        Registry.CurrentUser.CreateSubKey(Settings).SetValue("Homedir", strInstall & "/")
        Dim strWork As String = Path.Combine(strConfig, "torvolio-Sync-2014")
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", strConfig)
        Environment.SetEnvironmentVariable("TORVOLIO_OUTLOOK_STORE", Path.Combine(strWork, "OutlookStore"))
        DialogTimer.Start()
        bolIndexDatabaseChanged = False
        Window = Start()
        For Each strFile As String In {"Sample.pad", "Sample.xml"}
            File.Copy(Path.Combine(strInstall, "ActSample", strFile), Path.Combine(strWork, strFile))
        Next
        Window.txtAdminUsername.Text = "Alex Admin"
        Window.txtAdminPassword.Text = "admin"
        Assert.True(Window.Open_New_ACT_Database_Login_And_Set_All_Fields(Path.Combine(strWork, "Sample.pad"), True))
        ' The program is started again, as it asks.
        Window.Close()
        Window.Dispose()
        Window = Start()
    End Sub

    Private Shared Function Start() As frmMain
        Dim oWindow As New frmMain
        oWindow.Show()
        Application.DoEvents()
        Return oWindow
    End Function

    ''' <summary>
    ''' The user picked in the list and checked for sync, with the Outlook profile "Outlook", the ACT!
    ''' password, the store's default folders (Contacts, Tasks, Calendar) as the window's button sets them,
    ''' and calls and meetings checked to go to the calendar and to-dos to tasks.
    ''' </summary>
    Public Sub Set_Up_User(ByVal strUser As String, ByVal strPassword As String)
        Dim oItem As ListViewItem = Window.ListUsers.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = strUser)
        oItem.Selected = True
        Application.DoEvents()
        oItem.Checked = True
        Window.txtACTUserPassword.Text = strPassword
        Window.txtOutlookProfile.Text = "Outlook"
        Click(Window.Button18)
        ' The list keeps a selection only once its window exists.
        Window.ListActivitiesToSync.Handle.ToString()
        For Each oType As ListViewItem In Window.ListActivitiesToSync.Items
            oType.Checked = {"Call", "Meeting", "To-do"}.Contains(oType.Text)
            oType.Selected = oType.Text = "To-do"
        Next
        Click(Window.TasksToolStripMenuItem)
        Application.DoEvents()
    End Sub

    ''' <summary>Raises a control's or menu item's Click, as a user's click does.</summary>
    Friend Shared Sub Click(ByVal oItem As Object)
        oItem.GetType().GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {GetType(EventArgs)}, Nothing).Invoke(oItem, {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    ''' <summary>What the user does in a dialog of this type when the window opens it.</summary>
    Friend Sub Answer(Of T As Form)(ByVal oAnswer As Action(Of T))
        colAnswers(GetType(T)) = Sub(f) oAnswer(CType(f, T))
    End Sub

    ''' <summary>The clean-up (syveVelCleanup.exe) that an earlier engine run starts ends every engine of this name 25 seconds later: it is ended first.</summary>
    Friend Shared Sub End_Fresh_Cleanups()
        For Each oCleanup As Process In Process.GetProcesses().Where(Function(p) Is_Fresh_Cleanup(p.Id))
            Try
                oCleanup.Kill()
            Catch ex As InvalidOperationException
            End Try
        Next
    End Sub

    Private Shared Function Is_Fresh_Cleanup(ByVal iProcess As Integer) As Boolean
        Try
            Return File.ReadAllText("/proc/" & iProcess & "/cmdline").Contains("syveVelCleanup.exe") AndAlso Process.GetProcessById(iProcess).StartTime > Now.AddSeconds(-27)
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Window.IsDisposed Then Window.Close()
        DialogTimer.Stop()
        Close_And_Clear_ACT_Database_Object()
        For Each oForm As Form In Application.OpenForms.Cast(Of Form).ToList() : oForm.Dispose() : Next
        For Each oSaved In colSaved
            Registry.CurrentUser.DeleteSubKeyTree(oSaved.Key, False)
            Using oKey As RegistryKey = Registry.CurrentUser.CreateSubKey(oSaved.Key)
                For Each oValue In oSaved.Value : oKey.SetValue(oValue.Key, oValue.Value) : Next
            End Using
        Next
    End Sub

    Private Sub DialogTimer_Tick(sender As Object, e As EventArgs) Handles DialogTimer.Tick
        For Each oForm As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not oForm.Visible OrElse Not colSeen.Add(oForm) Then Continue For
            If oForm.GetType().Name = "MessageBoxForm" Then
                oForm.DialogResult = DialogResult.Yes
            ElseIf TypeOf oForm Is frmValidateUser Then
                ' The ACT! login the window asks for.
                CType(oForm, frmValidateUser).txtUsername.Text = "Alex Admin"
                CType(oForm, frmValidateUser).txtPassword.Text = "admin"
                oForm.BeginInvoke(Sub() oForm.Close())
            ElseIf TypeOf oForm Is frmWelcomeScreen Or TypeOf oForm Is frmEvalConformity Then
                oForm.BeginInvoke(Sub() oForm.Close())
            ElseIf colAnswers.ContainsKey(oForm.GetType()) Then
                oForm.BeginInvoke(Sub() colAnswers(oForm.GetType())(oForm))
            End If
        Next
    End Sub
End Class
