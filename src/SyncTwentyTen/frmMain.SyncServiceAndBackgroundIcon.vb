' Installs, checks and removes the background parts of the sync application, and tracks user edits
' on the settings tabs. The service menu handler asks for a password and builds an sc.exe create
' command from the stored install folder. It then starts the service, waits, reports its status
' and calls Create_Background_Icon, which places a Startup-folder shortcut to the background
' manager and launches it. Uninstall_Background_Icon removes that shortcut and ends the manager
' through Kill_Process. The bounced-email handlers rebuild or show the BouncedEmailsIDs table in
' ListBouncedEmailsMarkers, and the change handlers set the bolUserSettingsChanged and
' bolDatabaseSettingsChanged flags, guarded by bolFirstTimeUp.
Imports Microsoft.Win32
Imports System.Net.Mail
Imports System.Runtime.InteropServices
Imports Outlook = Microsoft.Office.Interop.Outlook

Imports Microsoft.Office.Interop
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Changes are ignored while bolFirstTimeUp is True. Otherwise bolUserSettingsChanged takes
    ''' whatever Check_If_User_Can_Modify_Settings returns, so a refused edit leaves the flag False.
    ''' The other TextChanged handlers below follow the same pattern.
    ''' </summary>
    Public Sub chkEmailIncludeIntegration_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEmailIncludeIntegration.CheckedChanged
        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub
    Private Sub txtEmailActIncludeFieldValue_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEmailActIncludeFieldValue.TextChanged
        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub
    Private Sub MenuItem36_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem36.Click
        ' The management tool is found by a fixed file name joined straight onto Home_Directory,
        ' so that value must already end with a path separator.
        If System.IO.File.Exists(Home_Directory & "torvolio Sync Service Management.exe") Then
            Display_HTML_Page(Home_Directory & "torvolio Sync Service Management.exe", 1)
        Else
            MsgBox("Windows Service Management Interface does not reside on the installation folder.")
        End If
    End Sub
    Private Sub MenuItem34_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem34.Click
        Dim strAppPath As String, strSvcCDescription As String
        Dim strSvcCKey As String = "13.1"
        Dim sysMonitor As ServiceProcess.ServiceController
        Dim strServiceCreation As String
        Dim objServiceMonitor As ServiceProcess.ServiceController
        ' Reading Status throws when no service by this name is installed. The catch swallows that
        ' so a first install carries on, while a service that is already running ends the handler
        ' early.
        objServiceMonitor = New ServiceProcess.ServiceController("torvolio.Sync.SVC")
        Try
            If objServiceMonitor.Status = ServiceProcess.ServiceControllerStatus.Running Then
                MsgBox("torvolio Sync Service is already running.")
                Exit Sub
            End If
        Catch objException As Exception
            Err.Clear()
        End Try
        ' The returned value is used as the folder prefix for the service executable, so an empty
        ' result means setup has not been done yet.
        strAppPath = Get_Application_Registry_Data(7)
        If Len(strAppPath) = 0 Then
            MsgBox("You must setup torvolio Sync first before you setup the sync service.")
            Exit Sub
        End If
        If My.Computer.FileSystem.FileExists(strAppPath & "torvolio.Sync.Service.exe") = True Then
            Dim strUserAccount As String, strPassword As String, strSQLScriptCreation As String, sysBoxReply As MsgBoxResult
            ' The dialog is prefilled with the licensed user name. That same name, not the text
            ' left in the account box, becomes the obj= account in the command below.
            Dim ServicePassword As New frmServicePasswordForm
            ServicePassword.txtUserAccount.Text = Our_License_Manager.varUsername
            If ServicePassword.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub

            strPassword = ServicePassword.txtUserPassword.Text
            ' An empty password continues only on an explicit Yes; both No and Cancel abort before
            ' anything is run.
            If strPassword = "" Then
                sysBoxReply = MsgBox("You have entered an empty password which may not enable the Background Service to be properly installed. Do you want to continue?", MsgBoxStyle.YesNoCancel)
                If sysBoxReply = MsgBoxResult.No Or sysBoxReply = MsgBoxResult.Cancel Then
                    Exit Sub
                End If
            End If
            ' sc.exe needs a space after each "option=". The quotes keep folders with spaces
            ' intact. Example: create torvolio.Sync.SVC start= auto binPath=
            ' "C:\App\torvolio.Sync.Service.exe" obj= "user" password= "pw".
            strServiceCreation = "create torvolio.Sync.SVC start= auto" & " binPath= " & Chr(34) & strAppPath & "torvolio.Sync.Service.exe" & Chr(34) & " obj= " & Chr(34) & Our_License_Manager.varUsername & Chr(34) & " password= " & Chr(34) & strPassword & Chr(34)
            Try
                ' If creating the service throws, the outer catch shows the full command line and
                ' copies it to the clipboard so it can be run by hand. A failure of the start
                ' command alone is swallowed, because the status check further down reports
                ' whether the service actually runs.
                Open_File_For_Execution("sc", strServiceCreation)
                Try
                    Open_File_For_Execution("sc", "start torvolio.Sync.SVC")
                Catch objException As Exception
                    Err.Clear()
                End Try
            Catch objException As Exception
                MsgBox("Error on installing torvolio Sync Windows Services. Error: " & Err.Description & vbNewLine & "In general, this is caused by your Systems Security Settings. Go to Windows Command Line and enter the line below: " & vbNewLine & strServiceCreation & vbNewLine & "torvolio Sync has copied the command to your clipboard. Also, we explain how to setup background processing on this video: http://videos.example/background-processing")
                Err.Clear()
                Clipboard.Clear()
                Clipboard.SetText(strServiceCreation)
                Exit Sub
            End Try
            ' This status bar text is cleared at the end of the handler, after the check and the
            ' shortcut setup have finished.
            frmMainInterface.StatusBarPanel1.Text = "Checking for torvolio.Sync.SVC"
            ' Waits before querying so the service has time to start. A new ServiceController is
            ' created because an existing instance keeps its earlier status until refreshed.
            ' Running and Stopped get their own messages, and any other status, such as a pending
            ' state, gets the creation-failed message.
            Call pause_time(7)
            Try
                objServiceMonitor = New ServiceProcess.ServiceController("torvolio.Sync.SVC")
                Select Case objServiceMonitor.Status
                    Case ServiceProcess.ServiceControllerStatus.Running
                        MsgBox("torvolio Sync Windows Service torvolio.Sync.SVC is running.")
                    Case ServiceProcess.ServiceControllerStatus.Stopped
                        MsgBox("torvolio Sync Windows Service torvolio.Sync.SVC is Stopped. Automatic Start Failed. For guidelines on how to overcome this error, watch our online tutoria: http://videos.example/background-processing")
                    Case Else
                        MsgBox("Windows Service Creation failed for torvolio.Sync.SVC. . For guidelines on how to overcome this error, watch our online tutoria: http://videos.example/background-processing")
                End Select
            Catch objException As Exception
                ' Any exception while reading the status, including a service that was never
                ' created, gets the same creation-failed message as an unexpected status.
                MsgBox("Windows Service Creation failed for torvolio.Sync.SVC. . For guidelines on how to overcome this error, watch our online tutoria: http://videos.example/background-processing")
            End Try

            ' Runs whatever status was reported, so the background manager shortcut is set up even
            ' when the service did not start.
            Create_Background_Icon()

        Else
            MsgBox("Could not find torvolio Sync Service at " & strAppPath & "torvolio.Sync.Service.exe")
            Exit Sub
        End If
        frmMainInterface.StatusBarPanel1.Text = ""
    End Sub
    Private Sub MenuItem38_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem38.Click
        ' Opens the Windows Services console with no arguments, where the service can be managed
        ' by hand.
        Open_File_For_Execution("services.msc", "")
    End Sub
    ''' <summary>
    ''' Puts a shortcut to the background manager into the current user's Startup folder and then
    ''' launches the manager, so it runs now and at each later logon. WScript.Shell is used through
    ''' late binding. Any runtime error jumps to SaveError, shows a message and leaves through
    ''' ExitPoint.
    ''' </summary>
    Private Sub Create_Background_Icon()
        Dim Mydirectory As String, WshShell As Object, shortcut As Object
        Dim strStartupPath As String = ""
        On Error GoTo SaveError
        Mydirectory = Get_Application_Registry_Data(7)

        ' Example: a stored folder of C:\App becomes C:\App\, so the file names appended below
        ' form full paths.
        If Microsoft.VisualBasic.Right(Mydirectory, 1) <> "\" Then
            Mydirectory = Mydirectory & "\"
        End If
        WshShell = CreateObject("WScript.Shell")
        ' "Startup" resolves to the current user's Startup folder through WScript.Shell.
        strStartupPath = WshShell.SpecialFolders("Startup")

        ' If the folder cannot be resolved, the method stops with a message instead of building a
        ' shortcut path from an empty folder.
        If Len(strStartupPath) = 0 Then MsgBox("Failed to retrieve Start Menu. Shortcut has to be created manually in the Start Menu.") : Exit Sub
        If Microsoft.VisualBasic.Right(strStartupPath, 1) <> "\" Then
            strStartupPath = strStartupPath & "\"
        End If
        ' An existing shortcut is deleted first, so running the install again replaces it with the
        ' current target and folder.
        If System.IO.File.Exists(strStartupPath & "torvolio-Sync-Background.lnk") Then
            System.IO.File.Delete(strStartupPath & "torvolio-Sync-Background.lnk")
        End If
        ' CreateShortcut only builds the shortcut object; nothing is written to disk until Save is
        ' called.
        shortcut = WshShell.CreateShortcut(strStartupPath & "torvolio-Sync-Background.lnk")
        shortcut.TargetPath = Mydirectory & "torvolio-Sync-Background-Manager.exe"
        shortcut.WorkingDirectory = Mydirectory
        shortcut.WindowStyle = 4
        ' The ",0" suffix selects the first icon embedded in the executable.
        shortcut.IconLocation = Mydirectory & "torvolio-Sync-Background-Manager.exe,0"
        shortcut.Save()

        ' The manager is started right away so it does not wait for the next logon.
        Open_File_For_Execution(Mydirectory & "torvolio-Sync-Background-Manager.exe", "")
ExitPoint:
        Exit Sub
SaveError:
        MsgBox("Error on adding Background Manager to Startup. Error: " & Err.Description, MsgBoxStyle.OkOnly, "torvolio Sync")
        Resume ExitPoint
    End Sub

    ''' <summary>
    ''' Reverses Create_Background_Icon: it deletes the Startup shortcut, ends the running manager
    ''' and confirms with a message. Any runtime error goes to SaveError and leaves through
    ''' ExitPoint.
    ''' </summary>
    Private Sub Uninstall_Background_Icon()
        Dim Mydirectory As String, WshShell As Object
        Dim strStartupPath As String = "", strPath As String
        On Error GoTo SaveError
        Mydirectory = Get_Application_Registry_Data(7)
        If Microsoft.VisualBasic.Right(Mydirectory, 1) <> "\" Then
            Mydirectory = Mydirectory & "\"
        End If
        WshShell = CreateObject("WScript.Shell")
        strStartupPath = WshShell.SpecialFolders("Startup")

        If Microsoft.VisualBasic.Right(strStartupPath, 1) <> "\" Then
            strStartupPath = strStartupPath & "\"
        End If
        strPath = strStartupPath & "torvolio-Sync-Background.lnk"
        If System.IO.File.Exists(strPath) Then
            System.IO.File.Delete(strPath)
        End If
        ' Kill_Process takes the executable file name and strips the extension itself.
        Kill_Process("torvolio-Sync-Background-Manager.exe")

        MsgBox("Background Synchronization Manager has been removed.", MsgBoxStyle.OkOnly, "torvolio Sync")
ExitPoint:
        Exit Sub
SaveError:
        MsgBox("Error on removing Background Manager to Startup. Error: " & Err.Description, MsgBoxStyle.OkOnly, "torvolio Sync")
        Resume ExitPoint
    End Sub
    ''' <summary>
    ''' Ends at most one process, because only the first entry that Processes_Named returns is
    ''' killed, so other instances keep running. UBound of an empty array is -1, and the &gt;= 0
    ''' test stops the code from indexing an empty result.
    ''' </summary>
    Sub Kill_Process(ByVal strProcessName As String)
        Dim strProcess As String, objProcess As System.Diagnostics.Process()
        ' GetProcessesByName expects the name without ".exe". Example:
        ' "torvolio-Sync-Background-Manager.exe" becomes "torvolio-Sync-Background-Manager".
        strProcess = Replace(strProcessName, ".exe", "")
        ' Replace compares case-sensitively by default, so "App.EXE" would keep its extension and
        ' match no process.
        objProcess = Processes_Named(strProcess)
        If UBound(objProcess) >= 0 Then
            objProcess(0).Kill()
        End If
    End Sub
    Private Sub MenuItem177_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem177.Click
        ' Stores the current date and time through Set_Registry_Data under key 35.
        ' MenuItem63_Click_1 below does exactly the same.
        Set_Registry_Data(35, Now)
    End Sub
    Private Sub MenuItem63_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Set_Registry_Data(35, Now)
    End Sub

    Private Sub txtExchangePassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtExchangePassword.TextChanged
        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If

    End Sub
    Private Sub MenuItem178_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuAdd1Year.Click
    End Sub

    Private Sub MenuItem178_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem178.Click
    End Sub
    Private Sub MenuItem180_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem180.Click
        ' Opens the reseller purchase page through Display_HTML_Page.
        Display_HTML_Page(Reseller_Pages.strReseller_Purchase_Page_1_Users, 1)
    End Sub
    ''' <summary>
    ''' Resets the bounced-email identifiers to the built-in list. After confirmation it deletes
    ''' every row in BouncedEmailsIDs, reopens the table, appends the fixed subject texts and
    ''' refills ListBouncedEmailsMarkers from the requeried rows. Any error shows a message and
    ''' resumes at CloseRecords, so the recordset is still closed.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim rsBouncedEmailIDs As New ADODB.Recordset
        On Error GoTo Retrieve_Bounced_Emails_Identifiers_ERRs
        Dim sysBoxReply As MsgBoxResult = MsgBox("Your bounced emails identifiers will be reset to their original settings. Do you want to continue?", MsgBoxStyle.YesNoCancel, "torvolio Sync")
        ' Only Yes goes on; nothing is deleted on No or Cancel.
        If sysBoxReply = MsgBoxResult.Cancel Or sysBoxReply = MsgBoxResult.No Then Exit Sub
        Act_On_Records("Delete * from BouncedEmailsIDs", "reset bounces", rsBouncedEmailIDs)
        ' A fresh Recordset object is used to reopen the table after the delete.
        rsBouncedEmailIDs = New ADODB.Recordset

        ' When Open_Records returns -1, the index table is created and the table is opened again
        ' with a server-side cursor before any rows are added.
        If Open_Records("BouncedEmailsIDs", ADODB.CursorLocationEnum.adUseClient, "Retrieve Bounced Emails Identifiers", rsBouncedEmailIDs) = -1 Then
            Create_Index_Tablename("", IndexTableType.iBouncedEmailsIDs)
            Open_Records("BouncedEmailsIDs", ADODB.CursorLocationEnum.adUseServer, "Populate Bounced Emails IDs", rsBouncedEmailIDs)
        End If
        ' Each call appends one row with bolBeginOfSubject set to True, so every reset identifier
        ' shows Yes in the first column and No in the second. Repeated texts become separate rows,
        ' because the helper does not look for an existing entry.
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("Automatically rejected mail", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("Delivery failure", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("Delivery has failed", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("Delivery Notification", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("Delivery Status Notification", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("Delivery unsuccessful", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("failed delivery", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("failure delivery", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("failure notice", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("Fehlgeschlagen", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("Illegal Address", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("Impossibile recapitare", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("Invalid Email Address", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("Kan ikke leveres", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("Mail Delivery Failed", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("Mail delivery failed : returning message to sender", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("Mail delivery failed: returning message to sender", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("Mail Delivery Problem", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("mail failed, returning to sender", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("Mail System Error - Returned Mail", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("Mensagem não autorizada", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("Mensagem não autorizada", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("Mudança de email", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("Not delivered", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("Notification d'état de remise", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("Onbestelbaar", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("Problem Delivering Your Mail", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("Problem Delivering Your Mail", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("Returned mail: Cannot send message within 1 day", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("Returned mail: Cannot send message within 4 days", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("Returned mail: Can't create output", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("Returned mail: Delivery error", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("Returned mail: Host unknown", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("Returned mail: Host unknown %", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("Returned mail: Local configuration error", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("Returned mail: see transcript for details", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("Returned mail: see transcript for details", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("Returned mail: Service unavailable", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("Returned mail: User unknown", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("Sua mensagem não pode ser entregue", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("There was an error sending your mail", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("Undeliverable Mail", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("Undeliverable Message", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("Undeliverable:", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("Undelivered Mail Returned to Sender", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("Unzustellbar", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("Warning - user does not exist", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("Your message could not be sent", rsBouncedEmailIDs, True)
        Call Add_ID_To_Bounced_Records_And_Leave_DB_Open("Your message was blocked", rsBouncedEmailIDs, True)
        ' Requery reloads the rows from the table, so the ID values read for each Tag below come
        ' from the stored records.
        rsBouncedEmailIDs.Requery()

        ListBouncedEmailsMarkers.Items.Clear()

        ' The RecordCount test avoids calling MoveFirst on an empty recordset, which raises an
        ' error in ADO.
        If rsBouncedEmailIDs.RecordCount <> 0 Then
            rsBouncedEmailIDs.MoveFirst()

            Do While rsBouncedEmailIDs.EOF = False
                Dim objItem As System.Windows.Forms.ListViewItem
                objItem = ListBouncedEmailsMarkers.Items.Add(Check_For_DBNull_String_With_Value(rsBouncedEmailIDs.Fields("Bounced_Emails_IDS").Value))
                ' The Tag wraps the row ID in -:::- markers; an ID of 12 gives "-:::-12-:::-".
                objItem.Tag = "-:::-" & rsBouncedEmailIDs.Fields("ID").Value & "-:::-"
                ' The two sub-item columns are always opposites: True gives Yes then No, and any
                ' other value gives No then Yes.
                If rsBouncedEmailIDs.Fields("bolBeginOfSubject").Value = True Then
                    objItem.SubItems.Add("Yes")
                    objItem.SubItems.Add("No")
                Else
                    objItem.SubItems.Add("No")
                    objItem.SubItems.Add("Yes")
                End If
                rsBouncedEmailIDs.MoveNext()
            Loop
        End If
CloseRecords:
        ' Reached both after a normal run and through Resume from the error handler, so every path
        ' that opened the recordset closes it here.
        Close_Records(rsBouncedEmailIDs)
        Exit Sub
Retrieve_Bounced_Emails_Identifiers_ERRs:
        MsgBox("Error at Retrieve_Bounced_Emails_Identifiers. Error: " & Err.Description, MsgBoxStyle.OkOnly, "torvolio Sync")
        Resume CloseRecords
    End Sub

    Private Sub txtSentItemsExcludeValue1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call Check_If_Database_Can_Be_Updated()
    End Sub
    Private Sub ComboSentItemsOper1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call Check_If_Database_Can_Be_Updated()
    End Sub
    ''' <summary>
    ''' Shared by the sent-items handlers. It does nothing while bolFirstTimeUp is True. Otherwise
    ''' it stores in bolDatabaseSettingsChanged whether the edit is allowed and, when it is not,
    ''' calls Display_General_Database_Settings to show the general database settings again.
    ''' </summary>
    Private Sub Check_If_Database_Can_Be_Updated()
        If bolFirstTimeUp = False Then
            bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
            If bolDatabaseSettingsChanged = False Then
                Display_General_Database_Settings()
            End If
        End If
    End Sub
    Private Sub ComboSentItemsField1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call Check_If_Database_Can_Be_Updated()
    End Sub
    Private Sub txtSentItemsExcludeValue2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call Check_If_Database_Can_Be_Updated()
    End Sub
    Private Sub ComboSentItemsOper2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call Check_If_Database_Can_Be_Updated()
    End Sub
    Private Sub ComboSentItemsField2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call Check_If_Database_Can_Be_Updated()
    End Sub
    Private Sub ComboSentItemsField3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call Check_If_Database_Can_Be_Updated()
    End Sub
    Private Sub ComboSentItemsOper3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call Check_If_Database_Can_Be_Updated()
    End Sub
    Private Sub txtSentItemsExcludeValue3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call Check_If_Database_Can_Be_Updated()
    End Sub
    Private Sub Button50_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button50.Click
        ' Fills the dialog's ComboEmailField with mail field entries, passing False, before the
        ' dialog is shown modally.
        Dim objFormSetup As New frmSentItemsAddExclusion
        With objFormSetup
            Add_Items_To_Mail_Combo_Droplist(.ComboEmailField, False)
        End With
        objFormSetup.ShowDialog()
    End Sub

    ''' <summary>
    ''' Adds and saves a single row with AddNew and Update, then leaves the recordset open so the
    ''' next call can append to it; the caller closes it with Close_Records.
    ''' </summary>
    Private Sub Add_ID_To_Bounced_Records_And_Leave_DB_Open(ByVal strBouncedEmailID As String, ByRef rstBouncedEmailIDs As ADODB.Recordset, ByVal bolBeginOfSubject As Boolean)
        rstBouncedEmailIDs.AddNew()
        rstBouncedEmailIDs.Fields("Bounced_Emails_IDS").Value = strBouncedEmailID
        rstBouncedEmailIDs.Fields("bolBeginOfSubject").Value = bolBeginOfSubject
        rstBouncedEmailIDs.Update()
    End Sub

    ''' <summary>
    ''' Refills ListBouncedEmailsMarkers from BouncedEmailsIDs without changing the table, using the
    ''' same item layout and Tag format as the reset handler. Rows are listed only when Open_Records
    ''' returns 1; any other result leaves the list empty. Errors show a message and resume at
    ''' CloseRecords so the recordset is closed.
    ''' </summary>
    Public Sub Display_Bounced_Emails_Identifiers()
        Dim rsBouncedEmailIDs As New ADODB.Recordset
        On Error GoTo Retrieve_Bounced_Emails_Identifiers_ERRs
        ListBouncedEmailsMarkers.Items.Clear()
        If Open_Records("BouncedEmailsIDs", ADODB.CursorLocationEnum.adUseClient, "Retrieve Bounced Emails Identifiers", rsBouncedEmailIDs) = 1 Then
            Do While rsBouncedEmailIDs.EOF = False
                Dim objItem As System.Windows.Forms.ListViewItem
                objItem = ListBouncedEmailsMarkers.Items.Add(Check_For_DBNull_String_With_Value(rsBouncedEmailIDs.Fields("Bounced_Emails_IDS").Value))
                objItem.Tag = "-:::-" & rsBouncedEmailIDs.Fields("ID").Value & "-:::-"
                If rsBouncedEmailIDs.Fields("bolBeginOfSubject").Value = True Then
                    objItem.SubItems.Add("Yes")
                    objItem.SubItems.Add("No")
                Else
                    objItem.SubItems.Add("No")
                    objItem.SubItems.Add("Yes")
                End If
                rsBouncedEmailIDs.MoveNext()
            Loop
        End If
CloseRecords:
        Close_Records(rsBouncedEmailIDs)
        Exit Sub
Retrieve_Bounced_Emails_Identifiers_ERRs:
        MsgBox("Error at Retrieve_Bounced_Emails_Identifiers. Error: " & Err.Description, MsgBoxStyle.OkOnly, "torvolio Sync")
        Resume CloseRecords
    End Sub
End Class
