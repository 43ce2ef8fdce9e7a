Imports System.Reflection
Imports Microsoft.Win32

''' <summary>
''' The main window on a new machine: its own work folder (%APPDATA%), no licence and no settings;
''' the registry keys the program writes are put back afterwards. Message boxes are answered Yes,
''' the welcome and evaluation screens are closed and the ACT! login asked for is given, from a
''' timer, as a user would; OnForm may answer other forms first.
''' </summary>
Public MustInherit Class MainWindowTest
    Implements IDisposable

    Protected Const Settings As String = "Software\123Sync2014"
    Private Const Licence As String = "Software\Microsoft\Active Setup\Installed Components"
    Protected ReadOnly strInstall As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(GetType(MainWindowTest).Assembly.Location), "..", "..", "..", "install"))
    Protected ReadOnly strHome As String = Path.Combine(Path.GetTempPath(), "SyncTwentyTen.Tests." & Guid.NewGuid().ToString("N"))
    Protected ReadOnly colMessages As New List(Of String)
    Protected OnForm As Func(Of Form, Boolean) = Function(oForm) False
    Private ReadOnly strSavedConfig As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
    Private ReadOnly colSaved As New Dictionary(Of String, Dictionary(Of String, Object))
    Private WithEvents DialogTimer As New Timer With {.Interval = 50}
    Private ReadOnly colSeen As New HashSet(Of Form)

    Public Sub New()
        For Each strKey As String In {Settings, Licence & "\{MSFT09ASD20KLJ-DSAFLOEI9309-EIJ90948IJIODL}", Licence & "\{390939623-34198JKLDS90-JKBOILKJDF0)"}
            Dim colValues As New Dictionary(Of String, Object)
            Using oKey As RegistryKey = Registry.CurrentUser.CreateSubKey(strKey)
                For Each strName As String In oKey.GetValueNames() : colValues(strName) = oKey.GetValue(strName) : Next
            End Using
            colSaved(strKey) = colValues
            Registry.CurrentUser.DeleteSubKeyTree(strKey)
        Next
        Registry.CurrentUser.CreateSubKey(Settings).SetValue("Homedir", strInstall & "/")
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", strHome)
        Directory.CreateDirectory(strHome)
        DialogTimer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        DialogTimer.Stop()
        Close_And_Clear_ACT_Database_Object()
        For Each oForm As Form In Application.OpenForms.Cast(Of Form).ToList() : oForm.Dispose() : Next
        For Each oSaved In colSaved
            Registry.CurrentUser.DeleteSubKeyTree(oSaved.Key, False)
            If oSaved.Value.Count = 0 Then Continue For
            Using oKey As RegistryKey = Registry.CurrentUser.CreateSubKey(oSaved.Key)
                For Each oValue In oSaved.Value : oKey.SetValue(oValue.Key, oValue.Value) : Next
            End Using
        Next
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", strSavedConfig)
        Directory.Delete(strHome, True)
    End Sub

    Private Sub DialogTimer_Tick(sender As Object, e As EventArgs) Handles DialogTimer.Tick
        For Each oForm As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not oForm.Visible OrElse Not colSeen.Add(oForm) Then Continue For
            If oForm.GetType().Name = "MessageBoxForm" Then
                colMessages.Add(CStr(oForm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(oForm)))
                oForm.DialogResult = DialogResult.Yes
            Else
                ' Answered after this tick, so a message box the answer opens is answered too.
                oForm.BeginInvoke(Sub() Answer(oForm))
            End If
        Next
    End Sub

    Private Sub Answer(ByVal oForm As Form)
        If OnForm(oForm) Then Return
        If TypeOf oForm Is frmValidateUser Then
            CType(oForm, frmValidateUser).txtUsername.Text = "Alex Admin"
            CType(oForm, frmValidateUser).txtPassword.Text = "admin"
            oForm.Close()
        ElseIf TypeOf oForm Is frmWelcomeScreen Or TypeOf oForm Is frmEvalConformity Then
            colMessages.Add(If(oForm.Controls.OfType(Of TextBox).FirstOrDefault()?.Text, oForm.Text))
            oForm.Close()
        End If
    End Sub

    ''' <summary>The program's start: My.Application with its command line, then the main window.</summary>
    Friend Function Start(ParamArray astrCommandLine As String()) As frmMain
        bolIndexDatabaseChanged = False
        Dim oApplication As New Sync_Twenty_Ten.My.MyApplication
        GetType(Sync_Twenty_Ten.My.MyApplication).GetMethod("OnStartup", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oApplication, {New ApplicationServices.StartupEventArgs(New ObjectModel.ReadOnlyCollection(Of String)(astrCommandLine))})
        GetType(Sync_Twenty_Ten.My.MyApplication).GetMethod("OnCreateMainForm", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oApplication, Nothing)
        Dim oMainWindow As frmMain = CType(GetType(Sync_Twenty_Ten.My.MyApplication).GetProperty("MainForm", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(oApplication), frmMain)
        oMainWindow.Show()
        Application.DoEvents()
        Return oMainWindow
    End Function

    ''' <summary>
    ''' The administrator chooses the ACT! sample database and logs on (as Browse does), and the
    ''' program is started again, as it asks.
    ''' </summary>
    Friend Function Start_With_Sample_Database() As frmMain
        Dim oMainWindow As frmMain = Start()
        For Each strFile As String In {"Sample.pad", "Sample.xml"}
            File.Copy(Path.Combine(strInstall, "ActSample", strFile), Path.Combine(strHome, strFile))
        Next
        oMainWindow.txtAdminUsername.Text = "Alex Admin"
        oMainWindow.txtAdminPassword.Text = "admin"
        Assert.True(oMainWindow.Open_New_ACT_Database_Login_And_Set_All_Fields(Path.Combine(strHome, "Sample.pad"), True))
        oMainWindow.Dispose()
        Return Start()
    End Function

    ''' <summary>Closes the main window as the user does (it saves what changed) and starts again.</summary>
    Friend Function Restart(ByVal oMainWindow As frmMain) As frmMain
        oMainWindow.Close()
        oMainWindow.Dispose()
        Return Start()
    End Function

    ''' <summary>Raises a control's or menu item's Click, as a user's click does.</summary>
    Protected Shared Sub Click(ByVal oItem As Object)
        oItem.GetType().GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {GetType(EventArgs)}, Nothing).Invoke(oItem, {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    ''' <summary>Brings the tab pages that hold the control to the front, as a user does to reach it.</summary>
    Protected Shared Sub Show_Page(ByVal oControl As Control)
        Do While oControl.Parent IsNot Nothing
            If TypeOf oControl Is TabPage Then CType(oControl.Parent, TabControl).SelectedTab = CType(oControl, TabPage)
            oControl = oControl.Parent
        Loop
        Application.DoEvents()
    End Sub

    Protected Shared Function Registry_Value(ByVal strName As String) As Object
        Return Registry.CurrentUser.OpenSubKey(Settings).GetValue(strName)
    End Function
End Class
