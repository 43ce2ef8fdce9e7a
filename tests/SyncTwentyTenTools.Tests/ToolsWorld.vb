Imports System.Reflection

''' <summary>
''' The world a tool form runs in, set up as the main window leaves it after its first start: a trial
''' licence, a work folder of its own with the sync database made from the install folder's template,
''' the ACT! sample database and the Outlook sample store; the main window made (not loaded) as
''' frmMainInterface with the administrator's ACT! login; one enabled user (Alex Admin) whose folders
''' are the store's default folders. Message boxes and modal forms are answered from a timer (Run).
''' </summary>
Public MustInherit Class ToolsWorld
    Implements IDisposable

    Protected ReadOnly strInstall As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(GetType(ToolsWorld).Assembly.Location), "..", "..", "..", "install"))
    Protected ReadOnly strWork As String = Path.Combine(Path.GetTempPath(), "SyncTwentyTenTools.Tests." & Guid.NewGuid().ToString("N"))
    Protected ReadOnly colMessages As New List(Of String)
    ''' <summary>The button that answers a message box that offers it (else OK, else it is closed).</summary>
    Protected strAnswer As String = "Yes"

    Public Sub New()
        Directory.CreateDirectory(strWork)
        For Each strFile As String In {"Sample.pad", "Sample.xml"}
            File.Copy(Path.Combine(strInstall, "ActSample", strFile), Path.Combine(strWork, strFile))
        Next
        Environment.SetEnvironmentVariable("TORVOLIO_OUTLOOK_STORE", Path.Combine(strWork, "OutlookStore"))
        MainSyncDBPath = Path.Combine(strWork, "123syncU1Index.accdb")
        File.Copy(Path.Combine(strInstall, "123syncU1Index.accdb"), MainSyncDBPath)
        Working_Directory = strWork & "/"
        Home_Directory = strInstall & "/"
        Log_Filename = Path.Combine(strWork, "log.txt")
        Dim strFolders As String = String.Join(", ", {Redemption.rdoDefaultFolders.olFolderContacts, Redemption.rdoDefaultFolders.olFolderCalendar, Redemption.rdoDefaultFolders.olFolderTasks}.Select(Function(k) "'" & Outlook_Folder(k).EntryID & "'"))
        Execute("INSERT INTO Users (ID, UserName, UserNameLogin, ACT_Item_ID, strUserMyRecordID, Enabled, IsActive, Outlook_OR_Exchange, Outlook_Profile_Name, Outlook_Profile_Password, Exchange_Server_MailboxName, Exchange_Server_Name, Exchange_Server_Password, Contact_Folder_EntryID, Calendar_Folder_EntryID, Todo_Folder_EntryID, " &
                "Contact_Folder_StoreID, Calendar_Folder_StoreID, Todo_Folder_StoreID, User_Contacts_Database, User_Activities_Database, User_Tasks_Database) VALUES " &
                "(1, 'Alex Admin', 'Alex Admin', '11111111-0000-0000-0000-000000000001', '11111111-0000-0000-0000-000000000001', 1, 1, 0, 'Outlook', '', '', '', '', " & strFolders & ", '', '', '', 'SyncContacts_User1', 'User1_Activities', 'User1_Tasks')")
        frmStatusFormDisplay = New frmStatusForm
        bolTemporary_License = True
        bolValidLicense = True
        frmMainInterface = New frmMain
        frmMainInterface.txtAdminUsername.Text = "Alex Admin"
        frmMainInterface.txtAdminPassword.Text = "admin"
        frmMainInterface.txtDatabase.Text = Path.Combine(strWork, "Sample.pad")
        ' The user selected in the main window's list.
        User_Data_Retrieve_To_List()
        frmMainInterface.Current_User = frmMainInterface.ListUsers.Items(0)
        frmMainInterface.txtCurrentUserID.Text = "11111111-0000-0000-0000-000000000001"
        frmMainInterface.txtUsernameLogin.Text = "Alex Admin"
        frmMainInterface.txtACTUserPassword.Text = "admin"
        frmMainInterface.txtOutlookProfile.Text = "Outlook"
        frmMainInterface.ComboOutlookOrExchange.SelectedIndex = 0
        frmMainInterface.txtContactFolder.Text = "Contacts"
        frmMainInterface.txtContactsEntryID.Text = Outlook_Folder(Redemption.rdoDefaultFolders.olFolderContacts).EntryID
        frmMainInterface.txtAppointment_EntryID.Text = Outlook_Folder(Redemption.rdoDefaultFolders.olFolderCalendar).EntryID
        frmMainInterface.txtEmailInboxEntryID.Text = Outlook_Folder(Redemption.rdoDefaultFolders.olFolderInbox).EntryID
        frmMainInterface.txtEmailSentItemsEntryID.Text = Outlook_Folder(Redemption.rdoDefaultFolders.olFolderSentMail).EntryID
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Close_And_Clear_ACT_Database_Object()
        frmMainInterface.Dispose()
        For Each oForm As Form In Application.OpenForms.Cast(Of Form).ToList()
            oForm.Dispose()
        Next
        frmStatusFormDisplay.Dispose()
        Directory.Delete(strWork, True)
    End Sub

    ''' <summary>The ACT! database as another ACT! session sees it.</summary>
    Protected Function Act_Database() As Act.Framework.ActFramework
        Dim oFramework As New Act.Framework.ActFramework
        oFramework.LogOn(Path.Combine(strWork, "Sample.pad"), "Alex Admin", "admin")
        Return oFramework
    End Function

    ''' <summary>The field matches the main window keeps, listed in it as it lists them.</summary>
    Protected Sub List_Field_Matches()
        For Each astrField As String() In {New String() {"First Name", "TBL_CONTACT.FIRSTNAME", "FirstName"}, New String() {"Last Name", "TBL_CONTACT.LASTNAME", "LastName"},
                                           New String() {"Company", "TBL_CONTACT.COMPANYNAME", "CompanyName"}}
            Execute("INSERT INTO Field_Match (ACT_Field_Name, ACT_Field_Number, ACT_Field_Type, Outlook_Field_Name, Outlook_User_Defined_Field) VALUES ('" & astrField(0) & "', '" & astrField(1) & "', 1, '" & astrField(2) & "', 0)")
        Next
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
