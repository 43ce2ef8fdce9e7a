Imports System.Reflection

''' <summary>
''' The world a tool form runs in, as the main window leaves it: once for all, the main window's
''' first start (the trial, the sync database copied into its work folder), its logon to the ACT!
''' sample database as the administrator (which adds the ACT! users) and the store's default folders
''' set for Alex Admin, the one user the logon enables. Each world then has a work folder of its own
''' with that sync database and Outlook store, the ACT! database as the sample has it, and a main
''' window made (not loaded) as frmMainInterface, filled from the sync database as the start fills it,
''' showing Alex Admin as a click on him in its users list does. Message boxes and modal forms are
''' answered from a timer (Run).
''' </summary>
Public MustInherit Class ToolsWorld
    Implements IDisposable

    Protected ReadOnly strInstall As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(GetType(ToolsWorld).Assembly.Location), "..", "..", "..", "install"))
    Protected ReadOnly strWork As String = Path.Combine(Path.GetTempPath(), "SyncTwentyTenTools.Tests." & Guid.NewGuid().ToString("N"))
    Protected ReadOnly colMessages As New List(Of String)
    ''' <summary>The button that answers a message box that offers it (else OK, else it is closed).</summary>
    Protected strAnswer As String = "Yes"
    ''' <summary>The first start's work folder, which also holds the ACT! database it logged on to.</summary>
    Private Shared strFirstStart As String

    Public Sub New()
        If strFirstStart Is Nothing Then First_Start()
        Directory.CreateDirectory(strWork)
        For Each strFile As String In {"Sample.pad", "Sample.xml"}
            File.Copy(Path.Combine(strInstall, "ActSample", strFile), Path.Combine(strFirstStart, strFile), True)
        Next
        FileIO.FileSystem.CopyDirectory(Path.Combine(strFirstStart, "OutlookStore"), Path.Combine(strWork, "OutlookStore"))
        Environment.SetEnvironmentVariable("TORVOLIO_OUTLOOK_STORE", Path.Combine(strWork, "OutlookStore"))
        MainSyncDBPath = Path.Combine(strWork, "123syncU1Index.accdb")
        File.Copy(Path.Combine(strFirstStart, "torvolio-Sync-2014", "123syncU1Index.accdb"), MainSyncDBPath)
        Working_Directory = strWork & "/"
        Log_Filename = Path.Combine(strWork, "log.txt")
        frmStatusFormDisplay = New frmStatusForm
        frmMainInterface = New frmMain
        ' Filled from the sync database as the start fills it, and Alex Admin shown as a click on him in the users list shows him.
        GetType(frmMain).GetMethod("Display_General_Database_Settings", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frmMainInterface, Nothing)
        User_Data_Retrieve_To_List()
        frmMainInterface.Current_User = frmMainInterface.ListUsers.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "Alex Admin")
        frmMainInterface.Display_Selected_User(True)
    End Sub

    ''' <summary>
    ''' The main window's first start, in a work folder of its own, the administrator's logon to the
    ''' ACT! sample database, Alex Admin selected and the store's default folders set for him; then
    ''' the window is closed as the user closes it.
    ''' </summary>
    Private Sub First_Start()
        strFirstStart = Path.Combine(Path.GetTempPath(), "SyncTwentyTen.FirstStart." & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(strFirstStart)
        AddHandler AppDomain.CurrentDomain.DomainUnload, Sub() If Directory.Exists(strFirstStart) Then Directory.Delete(strFirstStart, True)
        For Each strFile As String In {"Sample.pad", "Sample.xml"}
            File.Copy(Path.Combine(strInstall, "ActSample", strFile), Path.Combine(strFirstStart, strFile))
        Next
        ' A new machine's settings folder (%APPDATA%), and no sync database named yet.
        Dim strConfig As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Dim strIndexDatabase As String = Get_Application_Registry_Data(2)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", strFirstStart)
        Environment.SetEnvironmentVariable("TORVOLIO_OUTLOOK_STORE", Path.Combine(strFirstStart, "OutlookStore"))
        Set_Registry_Data(2, "")
        Dim oApplication As New Sync_Twenty_Ten.My.MyApplication
        Dim frmFirst As frmMain = Nothing
        Try
            Run(Sub()
                    GetType(Sync_Twenty_Ten.My.MyApplication).GetMethod("OnCreateMainForm", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oApplication, Nothing)
                    frmFirst = CType(GetType(Sync_Twenty_Ten.My.MyApplication).GetProperty("MainForm", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(oApplication), frmMain)
                    frmFirst.Show()
                End Sub)
            Run(Sub() frmFirst.Open_New_ACT_Database_Login_And_Set_All_Fields(Path.Combine(strFirstStart, "Sample.pad"), True),
                Sub(frmLogin As frmValidateUser)
                    frmLogin.txtUsername.Text = "Alex Admin"
                    frmLogin.txtPassword.Text = "admin"
                End Sub)
            ' The logon leaves him selected, not yet shown: the user selects him anew.
            Dim oAlex As ListViewItem = frmFirst.ListUsers.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "Alex Admin")
            oAlex.Selected = False
            oAlex.Selected = True
            Run(Sub() Click(frmFirst.PictureBox12))
            ' His Inbox and Sent Items for the e-mail integration, picked as the store offers them.
            Run(Sub() Click(frmFirst.PictureBox3))
            Run(Sub() Click(frmFirst.PictureBox5))
            Run(Sub() frmFirst.Close())
        Finally
            If frmFirst IsNot Nothing Then Dispose_Window(frmFirst)
            Close_And_Clear_ACT_Database_Object()
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", strConfig)
            Set_Registry_Data(2, strIndexDatabase)
        End Try
        colMessages.Clear()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Close_And_Clear_ACT_Database_Object()
        Dispose_Window(frmMainInterface)
        For Each oForm As Form In Application.OpenForms.Cast(Of Form).ToList()
            oForm.Dispose()
        Next
        frmStatusFormDisplay.Dispose()
        Directory.Delete(strWork, True)
    End Sub

    ''' <summary>
    ''' Disposes the main window with the windows that Mono keeps apart from it, which would keep it
    ''' alive: its context menus (left out of its components), their submenus and its date pickers'
    ''' calendars. Each window left alive would slow the GC.Collect that every closed recordset runs.
    ''' </summary>
    Private Shared Sub Dispose_Window(ByVal frmWindow As frmMain)
        Dim oDispose As Action(Of ToolStripDropDown) = Nothing
        oDispose = Sub(oMenu As ToolStripDropDown)
                       For Each oItem As ToolStripDropDownItem In oMenu.Items.OfType(Of ToolStripDropDownItem).Where(Function(i) i.HasDropDownItems).ToList()
                           oDispose(oItem.DropDown)
                       Next
                       oMenu.Dispose()
                   End Sub
        For Each oField As FieldInfo In GetType(frmMain).GetFields(BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance)
            Dim oControl As Object = oField.GetValue(frmWindow)
            If TypeOf oControl Is ContextMenuStrip Then oDispose(CType(oControl, ContextMenuStrip))
            If TypeOf oControl Is DateTimePicker Then
                For Each oCalendar As FieldInfo In GetType(DateTimePicker).GetFields(BindingFlags.NonPublic Or BindingFlags.Instance).Where(Function(f) f.FieldType Is GetType(MonthCalendar))
                    CType(oCalendar.GetValue(oControl), MonthCalendar)?.Dispose()
                Next
            End If
        Next
        frmWindow.Dispose()
    End Sub

    ''' <summary>The ACT! database as another ACT! session sees it.</summary>
    Protected Function Act_Database() As Act.Framework.ActFramework
        Dim oFramework As New Act.Framework.ActFramework
        oFramework.LogOn(Path.Combine(strFirstStart, "Sample.pad"), "Alex Admin", "admin")
        Return oFramework
    End Function

    ''' <summary>The field matches the main window keeps, listed in it as it lists them.</summary>
    Protected Sub List_Field_Matches()
        List_Stored_Field_Descriptors()
        List_The_Field_Matches()
    End Sub

    ''' <summary>The Outlook store as another program sees it.</summary>
    Protected Shared Function Outlook_Folder(ByVal eKind As Redemption.rdoDefaultFolders) As Redemption.RDOFolder
        Dim oSession As New Redemption.RDOSession
        oSession.Logon()
        Return oSession.GetDefaultFolder(eKind)
    End Function

    ''' <summary>Adds an item with this subject to the store's default folder of this kind.</summary>
    Protected Shared Function Add_Outlook_Item(ByVal eKind As Redemption.rdoDefaultFolders, ByVal strSubject As String) As Redemption.RDOMail
        Dim oItem As Redemption.RDOMail = Outlook_Folder(eKind).Items.Add()
        oItem.Subject = strSubject
        oItem.Save()
        Return oItem
    End Function

    ''' <summary>Runs SQL on the sync database.</summary>
    Protected Sub Execute(ByVal strSQL As String)
        Dim oConnection As New ADODB.Connection
        oConnection.Open("Provider=Microsoft.ACE.OLEDB.15.0;Data Source=" & MainSyncDBPath)
        oConnection.Execute(strSQL)
        oConnection.Close()
    End Sub

    ''' <summary>Runs the job while a timer answers each message box (its text goes to colMessages).</summary>
    Protected Sub Run(ByVal oJob As Action)
        Run(Of Form)(oJob, Nothing)
    End Sub

    ''' <summary>
    ''' Runs the job while a timer answers each message box (its text goes to colMessages) and hands
    ''' each form of type T that opens to oOnForm once, then closes it; other modal forms are closed.
    ''' </summary>
    Protected Sub Run(Of T As Form)(ByVal oJob As Action, ByVal oOnForm As Action(Of T))
        Dim colSeen As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form))
        Dim colSighted As New HashSet(Of Form)
        Dim colAnswered As New List(Of Form)
        Dim oFailure As Exception = Nothing
        Dim bolHanded As Boolean = False
        Dim oTimer As New Timer With {.Interval = 50}
        Dim dStop As Date = Now.AddSeconds(30)
        AddHandler oTimer.Tick, Sub()
                                    If Now > dStop Then
                                        ' A job that waits on a form nobody answers: closed, and the test fails.
                                        oFailure = New TimeoutException("The job did not end: " & String.Join(", ", Application.OpenForms.Cast(Of Form).Select(Function(f) f.Text)))
                                        For Each oForm As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToList()
                                            oForm.Close()
                                        Next
                                    End If
                                    Dim bolMessageOpen As Boolean = Application.OpenForms.Cast(Of Form).Any(Function(f) f.GetType().Name = "MessageBoxForm" AndAlso Not colSeen.Contains(f))
                                    For Each oForm As Form In Application.OpenForms.Cast(Of Form).ToList()
                                        If colSeen.Contains(oForm) Then Continue For
                                        ' A form is answered from the tick after the one that first saw it, with no message
                                        ' box waiting, so that its Load has ended.
                                        If oForm.GetType().Name <> "MessageBoxForm" AndAlso (colSighted.Add(oForm) OrElse bolMessageOpen) Then Continue For
                                        colSeen.Add(oForm)
                                        If oForm.GetType().Name = "MessageBoxForm" Then
                                            colAnswered.Add(oForm)
                                            Dim oText As FieldInfo = oForm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                            colMessages.Add(If(oText Is Nothing, oForm.Text, CStr(oText.GetValue(oForm))))
                                            Dim oButton As Button = oForm.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text = strAnswer OrElse b.Text = "OK")
                                            oForm.BeginInvoke(Sub() If oButton Is Nothing Then oForm.Close() Else oButton.PerformClick())
                                        ElseIf oForm.Modal OrElse (oOnForm IsNot Nothing AndAlso TypeOf oForm Is T) Then
                                            colAnswered.Add(oForm)
                                            oForm.BeginInvoke(Sub()
                                                                  Try
                                                                      If oOnForm IsNot Nothing AndAlso TypeOf oForm Is T Then
                                                                          bolHanded = True
                                                                          oOnForm(DirectCast(oForm, T))
                                                                      End If
                                                                  Catch ex As Exception
                                                                      oFailure = ex
                                                                  Finally
                                                                      oForm.Close()
                                                                  End Try
                                                              End Sub)
                                        End If
                                    Next
                                End Sub
        oTimer.Start()
        Try
            oJob()
        Finally
            oTimer.Stop()
            oTimer.Dispose()
            ' A dialog left to the finalizer breaks Mono's GDI+ at unload.
            For Each oForm As Form In colAnswered
                oForm.Dispose()
            Next
        End Try
        If oOnForm IsNot Nothing AndAlso Not bolHanded Then Throw New Exception("No form opened.")
        If oFailure IsNot Nothing Then Throw New Exception("On the form: " & oFailure.Message, oFailure)
    End Sub

    ''' <summary>Runs the job while Outlook's folder dialog answers with this folder of the store.</summary>
    Protected Shared Sub Picking_Folder(ByVal strFolder As String, ByVal oJob As Action)
        Environment.SetEnvironmentVariable("TORVOLIO_OUTLOOK_PICKFOLDER", strFolder)
        Try
            oJob()
        Finally
            Environment.SetEnvironmentVariable("TORVOLIO_OUTLOOK_PICKFOLDER", Nothing)
        End Try
    End Sub

    ''' <summary>Raises a control's or menu item's Click, as a user's click does.</summary>
    Protected Shared Sub Click(ByVal oItem As Object)
        oItem.GetType().GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {GetType(EventArgs)}, Nothing).Invoke(oItem, {EventArgs.Empty})
    End Sub

    ''' <summary>Shows the tool form without waiting, as a menu item that opens it modeless does.</summary>
    Protected Shared Function Open(Of T As {Form, New})() As T
        Dim oForm As New T
        oForm.Show()
        Application.DoEvents()
        Return oForm
    End Function

    ''' <summary>The form of this type that the main window opened modeless.</summary>
    Protected Shared Function Opened(Of T As Form)() As T
        Application.DoEvents()
        Return Application.OpenForms.OfType(Of T).Last()
    End Function
End Class
