' Handles a group of settings-form events and menu commands. Text and checkbox handlers mark user
' or database settings as changed, a field-map context menu turns a selected Act field into an
' Outlook user-defined field, and several menu items register, start, stop and delete a Windows
' service through the sc command. Each text and checkbox change handler shares one of two flags,
' bolDatabaseSettingsChanged or bolUserSettingsChanged, and does nothing while bolFirstTimeUp is
' set. The field-map commands read the current selection from Current_Field_To_Convert and
' Current_Outlook_Item and write the Outlook_Fields and Field_Match tables through ADODB
' recordsets. The register, start and stop commands build the service name from registry item 116,
' check its status with a ServiceController, launch sc, wait and read the status again; delete
' only checks that the service is stopped first.
Imports Microsoft.Win32
Imports ADODB
Imports System.Diagnostics
Imports System.DirectoryServices
Imports System.Web
Imports System.Data.Odbc
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Redemption
Imports System.Data.OleDb
Imports Act.Framework
Imports Act.Shared.Collections
Imports System.Management
Imports System.ComponentModel
Imports System.ServiceProcess
Imports ACTFINANCIALSLib
Imports System.Data.SqlClient

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Lets the user pick the folder for email attachments; only a non-empty selection is copied to
    ''' the text box and flags the database settings as changed.
    ''' </summary>
    Private Sub btnSelectEmailAttachmentFolder_Click(sender As Object, e As EventArgs) Handles btnSelectEmailAttachmentFolder.Click
        Dim Folder_Dialogue As New FolderBrowserDialog
        Try
            Folder_Dialogue.Description = "Select Folder to Deposit Email Attachments."
            ' A new dialog starts with an empty SelectedPath, so cancelling leaves it empty and
            ' the length check below skips the update.
            Folder_Dialogue.ShowDialog()
        Catch ex As Exception
            ' Inside a Catch block Visual Basic fills the Err object, so Err.Description carries
            ' the caught exception's message.
            MsgBox("Error on Folder Browser Dialog. Error: " & Err.Description & vbCrLf & "Restart torvolio Sync and select again.")
            Err.Clear()
            Exit Sub
        End Try

        If Len(Folder_Dialogue.SelectedPath) > 0 Then
            txtEmailAttachmentsStrategyFolder.Text = Folder_Dialogue.SelectedPath
            ' Unlike the change handlers below, this sets the flag to True directly, without
            ' calling Check_If_User_Can_Modify_Settings.
            bolDatabaseSettingsChanged = True
        End If
    End Sub

    ''' <summary>
    ''' The flag takes the return value of Check_If_User_Can_Modify_Settings, so a False result also
    ''' clears a change recorded earlier. While bolFirstTimeUp is True the event is ignored, so
    ''' values set at that stage don't mark the database settings as changed.
    ''' </summary>
    Private Sub chkEmailAttachmentEnableCloud_CheckedChanged(sender As Object, e As EventArgs) Handles chkEmailAttachmentEnableCloud.CheckedChanged
        If bolFirstTimeUp Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()

    End Sub

    Private Sub txtEmailAttachmentsCloudPath_TextChanged(sender As Object, e As EventArgs) Handles txtEmailAttachmentsCloudPath.TextChanged
        If bolFirstTimeUp Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()

    End Sub

    ''' <summary>
    ''' The category handlers from here on set bolUserSettingsChanged rather than the database flag,
    ''' using the same permission check and the same bolFirstTimeUp guard.
    ''' </summary>
    Private Sub chkCategoriesAddByEmailAddress_CheckedChanged(sender As Object, e As EventArgs)

        If bolFirstTimeUp Then Exit Sub
        bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()

    End Sub

    Private Sub txtCategoriesAddByEmailAddress_TextChanged(sender As Object, e As EventArgs)

        If bolFirstTimeUp Then Exit Sub
        bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()

    End Sub

    Private Sub chkCategoriesAddBySubjectLine_CheckedChanged(sender As Object, e As EventArgs) Handles chkCategoriesAddBySubjectLine.CheckedChanged

        If bolFirstTimeUp Then Exit Sub
        bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()

    End Sub
    Private Sub txtCategoriesAddBySubjectLine_TextChanged(sender As Object, e As EventArgs) Handles txtCategoriesAddBySubjectLine.TextChanged

        If bolFirstTimeUp Then Exit Sub
        bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()

    End Sub

    Private Sub chkCategoriesAddByFormParse_CheckedChanged(sender As Object, e As EventArgs)

        If bolFirstTimeUp Then Exit Sub
        bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()

    End Sub

    Private Sub txtCategoriesAddByFormParse_TextChanged(sender As Object, e As EventArgs)

        If bolFirstTimeUp Then Exit Sub
        bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()

    End Sub

    Private Sub GroupBox2_Enter(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' The form-parse category boxes all feed the same user-settings flag, so an edit in any one of
    ''' them marks the user settings as changed.
    ''' </summary>
    Private Sub txtCategoryFormParseNewContact_TextChanged(sender As Object, e As EventArgs)
        If bolFirstTimeUp Then Exit Sub
        bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()

    End Sub

    Private Sub txtCategoryFormParseDoNothing_TextChanged(sender As Object, e As EventArgs)
        If bolFirstTimeUp Then Exit Sub
        bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()

    End Sub

    Private Sub txtCategoryFormParseContactUpdate_TextChanged(sender As Object, e As EventArgs)

        If bolFirstTimeUp Then Exit Sub
        bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()

    End Sub

    Private Sub txtCategoriesFormParseScheduledActivity_TextChanged(sender As Object, e As EventArgs)

        If bolFirstTimeUp Then Exit Sub
        bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()

    End Sub

    Private Sub txtCategoriesFormParseScheduledOpportunity_TextChanged(sender As Object, e As EventArgs)

        If bolFirstTimeUp Then Exit Sub
        bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()

    End Sub

    Private Sub mnuFieldMappingRightClick_Opening(sender As Object, e As CancelEventArgs) Handles mnuFieldMappingRightClick.Opening



    End Sub

    ''' <summary>
    ''' Turns the selected field-map row into an Outlook user-defined field. It cleans the row's
    ''' name and records the field and its Outlook type in the Outlook_Fields table, creating it
    ''' through Add_Outlook_Field. It then adds or overwrites the Field_Match row keyed by the Act
    ''' field number, so the map points at the new field.
    ''' </summary>
    Private Sub CreateUserDefinedPropertyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CreateUserDefinedPropertyToolStripMenuItem.Click
        Dim Outlook_Field_Type As Integer
        Dim rs As New ADODB.Recordset

        ' Every failure after this point jumps to errorHandler, which closes both recordsets and
        ' reports the error.
        On Error GoTo errorHandler
        ' Brackets, underscores and hash signs are stripped from the displayed name; for example
        ' "[Home #_Phone]" becomes "Home Phone" after the four replacements.
        Dim Outlook_Field_Name As String = Replace(Current_Field_To_Convert.Text, "]", "")
        Outlook_Field_Name = Replace(Outlook_Field_Name, "[", "")
        Outlook_Field_Name = Replace(Outlook_Field_Name, "_", "")
        Outlook_Field_Name = Replace(Outlook_Field_Name, "#", "")

        If Len(Outlook_Field_Name) > 0 Then

            ' An existing field ends the command before either table is touched.
            If Check_If_Outlook_Field_Exists(Outlook_Field_Name) Then
                MsgBox("A field with that name already exists.")
                Exit Sub
            End If

            Open_Records("Outlook_Fields", ADODB.CursorLocationEnum.adUseClient, "Create User Field:1", rs)

            ' ADO Find searches forward from the current record, so the cursor is moved to the
            ' first row to cover the whole table; an empty recordset has BOF set and is left as it
            ' is.
            If rs.BOF = False Then rs.MoveFirst()

            Dim strFilter As String
            strFilter = "Outlook_Field = " & Search_String_Quote_Fixer(Outlook_Field_Name)
            rs.Find(strFilter)
            ' EOF after Find means no row has this name, so a new row is added; otherwise the
            ' stored type is reused below.
            If rs.EOF Then
                rs.AddNew()
                rs.Fields("Outlook_Field").Value = Outlook_Field_Name
                Dim Act_Field_Type As Integer = (Get_Item_From_Coded_String(Current_Field_To_Convert.Tag, 2))
                ' Unknown type codes fall back to olText, the same code used for strings.
                Select Case Current_Field_To_Convert.SubItems(1).Text
                    Case "s" 'string
                        Outlook_Field_Type = olText

                    Case "d" 'date string
                        Outlook_Field_Type = olDateTime

                    Case "n" 'number string
                        Outlook_Field_Type = olNumber
                    Case "b" 'boolean
                        Outlook_Field_Type = olYesNo
                    Case Else
                        Outlook_Field_Type = olText

                End Select
                ' The Outlook field is created before the row is committed, so the table row is
                ' saved only after Add_Outlook_Field returns without raising.
                Add_Outlook_Field(Outlook_Field_Name, Outlook_Field_Type, True)
                rs.Fields("Outlook_Field_Type").Value = Outlook_Field_Type
                MsgBox("Field " & Outlook_Field_Name & " added to Outlook User fields.")
                ' Update commits the row begun by AddNew.
                rs.Update()
                rs.Requery()
            Else
                ' When the name is already in the table, its stored type feeds the Field_Match
                ' update below, so the map and the table agree on the type.
                Outlook_Field_Type = rs.Fields("Outlook_Field_Type").Value
                MsgBox("The field " & Outlook_Field_Name & " already exists.")
            End If
            Close_Records(rs)
        End If


        Dim rsFieldMatch As New ADODB.Recordset

        On Error GoTo errorHandler
        'need to update the field map with the user defined field. . 
        Dim strSQLstring As String

        ' Item 1 of the row's coded Tag is the Act field number. Any double quotes inside it are
        ' doubled so it stays one string literal; for example, a number 42 gives Where
        ' ((Field_Match.ACT_Field_Number) = "42");
        strSQLstring = "Select * From Field_Match Where ((Field_Match.ACT_Field_Number) = " & Chr(34) & Replace(Get_Item_From_Coded_String(Current_Field_To_Convert.Tag, 1), Chr(34), Chr(34) & Chr(34)) & Chr(34) & ");"

        Open_Records(strSQLstring, ADODB.CursorLocationEnum.adUseServer, "Update ACT Field Map", rsFieldMatch)

        With rsFieldMatch
            ' If no map row exists for this Act field, one is added; otherwise the first matching
            ' row is overwritten in place.
            If .EOF Then .AddNew()
            .Fields("ACT_Field_Name").Value = Current_Field_To_Convert.Text
            .Fields("ACT_Field_Number").Value = Get_Item_From_Coded_String(Current_Field_To_Convert.Tag, 1)
            .Fields("ACT_Field_Type").Value = Get_Item_From_Coded_String(Current_Field_To_Convert.Tag, 2)
            .Fields("Outlook_Field_Name").Value = Outlook_Field_Name
            ' The row is marked as mapped to a user-defined field, and Field_Type takes the
            ' Outlook type code picked or read above.
            .Fields("Outlook_User_Defined_Field").Value = True
            .Fields("Field_Type").Value = Outlook_Field_Type
            .Update()
            .Requery()
            ' Showing the new name in the third list column reflects the mapping without reloading
            ' the list.
            Current_Field_To_Convert.SubItems(2).Text = Outlook_Field_Name
        End With

        Close_Records(rsFieldMatch)

exitSub:
        Exit Sub
' Both recordsets are closed here. The message shows Err.Description from the line that failed.
errorHandler:
        Close_Records(rs)
        If rsFieldMatch IsNot Nothing Then Close_Records(rsFieldMatch)
        MsgBox("Error on adding Outlook Field from Field Map. Error: " & Err.Description)
        Resume exitSub

    End Sub

    ''' <summary>
    ''' Maps the selected Act field to the selected Outlook item. It needs settings permission and
    ''' both selections, warns on a type mismatch and refuses an Outlook field already mapped to
    ''' another Act field. It then shows the mapping in the list and saves it through
    ''' Update_ACT_Field_Map.
    ''' </summary>
    Private Sub AddOutlookField_from_field_Map_Right_Click(strOutlookField As String, OutlookFieldType As String)

        If Not Check_If_User_Can_Modify_Settings() Then Exit Sub

        ' And evaluates both operands, but both are plain Nothing checks, so no member is read
        ' before the branch is chosen.
        If Current_Field_To_Convert IsNot Nothing And Current_Outlook_Item IsNot Nothing Then

            ' Column 1 of each list holds the type code; a mismatch only warns, and the mapping
            ' still goes ahead.
            If Current_Field_To_Convert.SubItems(1).Text <> Current_Outlook_Item.SubItems(1).Text Then
                MsgBox("Warning. The field types are different. You may have conversion innequalities.", , "torvolio Sync")

            End If

            Dim i As Integer
            For i = 0 To ListFieldsToConvert.Items.Count - 1
                ' The selected Act field's own row is skipped, so mapping a field again to the
                ' Outlook field it already has is allowed.
                If ListFieldsToConvert.Items(i).Text = Current_Field_To_Convert.Text Then Continue For
                ' Column 2 of the Act list holds the mapped Outlook name; a match on any other row
                ' blocks the mapping, keeping each Outlook field mapped to at most one Act field.
                If ListFieldsToConvert.Items(i).SubItems(2).Text = Current_Outlook_Item.SubItems(0).Text Then
                    MsgBox("This Exchange/Outlook Field has already been mapped to the Act! Field below:" & vbCrLf & "                     " & ListFieldsToConvert.Items(i).Text, , "torvolio Sync")
                    Exit Sub
                End If

            Next

            Current_Field_To_Convert.SubItems(2).Text = Current_Outlook_Item.SubItems(0).Text
            ' Passes the Act name, item 1 of its Tag, the Outlook name, item 1 of the Outlook Tag
            ' as an integer, the Act type code and item 2 of the Act Tag. CInt raises if that
            ' Outlook Tag item is not numeric.
            Update_ACT_Field_Map(Current_Field_To_Convert.Text, Get_Item_From_Coded_String(Current_Field_To_Convert.Tag, 1), Current_Outlook_Item.SubItems(0).Text, CInt(Get_Item_From_Coded_String(Current_Outlook_Item.Tag, 1)), Current_Field_To_Convert.SubItems(1).Text, Get_Item_From_Coded_String(Current_Field_To_Convert.Tag, 2))

        Else
            ' Tells the user which selection is missing; when both are missing, the Act field
            ' message is the one shown.
            If Current_Field_To_Convert Is Nothing Then
                MsgBox("First select an Act! field to match with.", , "torvolio Sync")
            Else
                MsgBox("First select an Exchange/Outlook field to match with.", , "torvolio Sync")

            End If


        End If

    End Sub

    ''' <summary>
    ''' Registers the background service with sc create, set to start automatically under the
    ''' licensed user's account, then checks that the service now exists.
    ''' </summary>
    Private Sub MenuItem213_Click(sender As Object, e As EventArgs) Handles MenuItem213.Click
        Dim my_program_path, Version As String

        Version = "13.1"
        Dim OutlookService As ServiceController
        ' Registry item 116 holds the suffix that makes the service name "torvolio.Sync.SVC.<suffix>".
        ' The register, start, stop and delete handlers must all build the same name.
        Dim Service_Suffix As String = Get_Application_Registry_Data(116)

        OutlookService = New  _
            ServiceController("torvolio.Sync.SVC." & Service_Suffix)

        Try
            ' Reading Status raises when no service with this name is installed; that error is
            ' cleared and registration continues, so only a running service ends the command here.
            If OutlookService.Status = ServiceControllerStatus.Running Then
                MsgBox("torvolio Sync Service is already running.")
                Exit Sub

            End If
        Catch ex As Exception
            Err.Clear()
        End Try

        ' Registry item 7 is joined directly to the executable name, so the stored folder must end
        ' with a path separator for the file check to succeed; an empty value ends the command.
        my_program_path = Get_Application_Registry_Data(7)
        If Len(my_program_path) = 0 Then

            MsgBox("You must setup torvolio Sync first before you setup the sync service.")
            Exit Sub

        End If

        If My.Computer.FileSystem.FileExists(my_program_path & "torvolio.Sync.Service.exe") Then

            Dim frmServicePW As New frmServicePasswordForm
            Dim sc_create_command As String = "create torvolio.Sync.SVC." & Service_Suffix &
                " start= auto binPath= " & Chr(34) & my_program_path & "torvolio.Sync.Service.exe"

            ' The command sets automatic start, a quoted binary path and the logon account from
            ' Our_License_Manager.varUsername. No password is passed, so the user must set it in
            ' the service properties.
            sc_create_command = "create torvolio.Sync.SVC." & Service_Suffix &
            " start= auto binPath= " & Chr(34) & my_program_path & "torvolio.Sync.Service.exe" & Chr(34) &
            " obj= " & Chr(34) & Our_License_Manager.varUsername & Chr(34)

            ' The full command is shown before it runs so the user can enter it by hand if sc is
            ' refused.
            MsgBox("Windows Services Registrations is very dependent on Windows User Permissions. Before running this option, it is recommended:" & vbCrLf &
                   "   1- RUN torvolio SYNC AS ADMINISTRATOR" & vbCrLf &
                   "   2- Make sure that you have permission to create services on your system" & vbCrLf &
                   "   3- When Windows does not allow torvolio Sync to create the service, torvolio Sync may exit prematurely." & vbCrLf &
                   "   4- To create the torvolio Sync Windows Service manually, enter the command on the Windows Command Screen:" & vbCrLf & vbCrLf &
                         "              SC " & sc_create_command & vbCrLf & vbCrLf &
                   "   5- After the service is registered, you must open the torvolio.Sync.SVC properties (using services.msc) and set the logon username (" & Our_License_Manager.varUsername & ") and password.")

            Try
                Open_File_For_Execution("sc", sc_create_command)
            Catch ex As Exception
                ' On failure the command text is also placed on the clipboard so it can be pasted
                ' at a command prompt.
                MsgBox("Error on installing torvolio Sync Windows Services. Error: " & Err.Description & vbCrLf & "In general, this is caused by your Systems Security Settings. Go to Windows Command Line and enter the line below: " & vbCrLf & sc_create_command & vbCrLf & "torvolio Sync has copied the command to your clipboard. Also, we explain how to setup background processing on this video: http://videos.example/sync-service-setup")
                Err.Clear()

                Clipboard.Clear()
                Clipboard.SetText(sc_create_command)
                Exit Sub
            End Try

            frmMainInterface.StatusBarPanel1.Text = "Checking for torvolio.Sync.SVC." & Service_Suffix
            ' A short pause gives sc time to finish before the status is read.
            pause_time(2)

            Try
                ' A fresh controller is created so the status is read after registration rather
                ' than reused from the first check.
                OutlookService = New  _
                    ServiceController("torvolio.Sync.SVC." & Service_Suffix)
                Select Case OutlookService.Status
                    ' A newly created service is not yet running, so Stopped is taken as proof
                    ' that registration worked; any other status, or an exception because the
                    ' service is missing, is reported as a failure.
                    Case ServiceControllerStatus.Stopped
                        MsgBox("torvolio Sync Windows Service torvolio.Sync.SVC has been CREATED. You must now do the following:" & vbCrLf &
                               "   1- Open up the Windows Services Control i.e. run services.msc." & vbCrLf &
                               "   2- Set the Username and Password for the torvolio Sync Service. The username is: " & Our_License_Manager.varUsername & vbCrLf &
                               "   3- Start the service.")

                    Case Else
                        MsgBox("Windows Service Creation failed for torvolio.Sync.SVC." & Service_Suffix & " . For guidelines on how to overcome this error, watch our online tutorial: http://videos.example/sync-service-setup")
                End Select

            Catch ex As Exception
                MsgBox("Windows Service Creation failed for torvolio.Sync.SVC." & Service_Suffix & " . For guidelines on how to overcome this error, watch our online tutorial: http://videos.example/sync-service-setup")
            End Try


            ' The tray background process is installed once sc has run, whatever status was
            ' reported above.
            Create_Background_Icon()
        Else
            MsgBox("Could not find torvolio Sync Service Executable at " & my_program_path & "torvolio.Sync.Service.exe")
            Exit Sub

        End If
        frmMainInterface.StatusBarPanel1.Text = ""

    End Sub

    ''' <summary>
    ''' Starts the registered service with sc start and reports its status after a wait.
    ''' </summary>
    Private Sub MenuItem214_Click(sender As Object, e As EventArgs) Handles MenuItem214.Click
        Dim my_program_path, Version As String

        Version = "13.1"
        Dim OutlookService As ServiceController
        Dim Service_Suffix As String = Get_Application_Registry_Data(116)

        OutlookService = New  _
            ServiceController("torvolio.Sync.SVC." & Service_Suffix)

        Try
            ' Here an exception from reading Status means the service is not installed, so the
            ' command ends instead of trying to start it.
            If OutlookService.Status = ServiceControllerStatus.Running Then
                MsgBox("torvolio Sync Service is already running.")
                Exit Sub

            End If

        Catch ex As Exception
            Err.Clear()
            MsgBox("torvolio Sync could not find service torvolio.sync.SVC." & Service_Suffix & " to start. Please register the service.")
            Exit Sub
        End Try

        MsgBox("Windows Services Registrations is very dependent on Windows User Permissions. Before running this option, it is recommended:" & vbCrLf &
               "   1- RUN torvolio SYNC AS ADMINISTRATOR" & vbCrLf &
               "   2- Make sure that you have permission to create services on your system" & vbCrLf &
               "   3- When Windows does not allow torvolio Sync to create the service, torvolio Sync may exit prematurely." & vbCrLf &
               "   4- To start the torvolio Sync Windows Service manually, enter the command on the Windows Command Screen:" & vbCrLf & vbCrLf &
                     "              SC start torvolio.Sync.SVC." & Service_Suffix & vbCrLf & vbCrLf &
               "   5- After the service is registered, you must open the torvolio.Sync.SVC properties (using services.msc) and set the logon username (" & Our_License_Manager.varUsername & ") and password.")

        my_program_path = Get_Application_Registry_Data(7)
        ' Errors from launching sc are cleared; the outcome is judged only by the status read
        ' after the wait.
        Try
            Open_File_For_Execution("sc", "start torvolio.Sync.SVC." & Service_Suffix)
        Catch ex As Exception
            Err.Clear()
        End Try

        frmMainInterface.StatusBarPanel1.Text = "Checking for torvolio.Sync.SVC." & Service_Suffix
        ' This waits pause_time(7), longer than the register command's pause_time(2), before the
        ' status is checked.
        pause_time(7)

        Try
            ' A new controller is created because a ServiceController keeps the status it last
            ' read until refreshed.
            OutlookService = New  _
                   ServiceController("torvolio.Sync.SVC." & Service_Suffix)

            Select Case OutlookService.Status
                Case ServiceControllerStatus.Running
                    MsgBox("torvolio Sync Windows Service torvolio.Sync.SVC." & Service_Suffix & " is running.")

                ' Stopped and every other non-running status show the same failure message.
                Case ServiceControllerStatus.Stopped
                    MsgBox("torvolio Sync Windows Service torvolio.Sync.SVC." & Service_Suffix & " is Stopped. Failed to start. Usually this is because of incorrect username/password. Set them using the service properties.")

                Case Else
                    MsgBox("torvolio Sync Windows Service torvolio.Sync.SVC." & Service_Suffix & " is Stopped. Failed to start. Usually this is because of incorrect username/password. Set them using the service properties.")

            End Select

        Catch ex As Exception
            ' An exception at this point means no service with this name could be queried.
            MsgBox("torvolio.Sync.SVC." & Service_Suffix & " has not been registered on this system." &
                   "For guidelines on how to overcome this error, watch our online tutoria: http://videos.example/sync-service-setup")
        End Try

        frmMainInterface.StatusBarPanel1.Text = ""

    End Sub

    ''' <summary>
    ''' Installs the tray background process and records it: MenuItem26's check mark and registry
    ''' item 202 are both set to True, and MenuItem219 sets both back to False.
    ''' </summary>
    Private Sub MenuItem218_Click(sender As Object, e As EventArgs) Handles MenuItem218.Click
        Create_Background_Icon()
        MenuItem26.Checked = True
        Set_Registry_Data(202, True)
        MsgBox("System Tray Background Process Installed. torvolio Sync will ONLY sync when the current user is logged in.")
    End Sub

    ''' <summary>
    ''' Reverses MenuItem218 by removing the tray process, unchecking MenuItem26 and storing False
    ''' in registry item 202.
    ''' </summary>
    Private Sub MenuItem219_Click(sender As Object, e As EventArgs) Handles MenuItem219.Click
        Uninstall_Background_Icon()
        MenuItem26.Checked = False
        Set_Registry_Data(202, False)
        MsgBox("System Tray Background Process Uninstalled.")
    End Sub

    ''' <summary>
    ''' Stops the service with sc stop, using the same checks and wait as the start command.
    ''' </summary>
    Private Sub MenuItem215_Click(sender As Object, e As EventArgs) Handles MenuItem215.Click
        Dim my_program_path, Version As String

        Version = "13.1"
        Dim OutlookService As ServiceController
        Dim Service_Suffix As String = Get_Application_Registry_Data(116)

        OutlookService = New  _
            ServiceController("torvolio.Sync.SVC." & Service_Suffix)

        Try
            ' Only a Stopped status ends the command early, so a service that is starting, pending
            ' or paused still receives the stop request.
            If OutlookService.Status = ServiceControllerStatus.Stopped Then
                MsgBox("torvolio Sync Service is already stopped.")
                Exit Sub

            End If
        Catch ex As Exception
            Err.Clear()
            MsgBox("torvolio Sync could not find service torvolio.sync.SVC." & Service_Suffix & " to start. Please register the service.")
            Exit Sub

        End Try

        MsgBox("Windows Services Registrations is very dependent on Windows User Permissions. Before running this option, it is recommended:" & vbCrLf &
              "   1- RUN torvolio SYNC AS ADMINISTRATOR" & vbCrLf &
              "   2- Make sure that you have permission to create services on your system" & vbCrLf &
              "   3- When Windows does not allow torvolio Sync to create the service, torvolio Sync may exit prematurely." & vbCrLf &
              "   4- To STOP the torvolio Sync Windows Service manually, enter the command on the Windows Command Screen:" & vbCrLf & vbCrLf &
                    "              SC stop torvolio.Sync.SVC." & Service_Suffix & vbCrLf & vbCrLf &
              "   5- After the service is registered, you must open the torvolio.Sync.SVC properties (using services.msc) and set the logon username (" & Our_License_Manager.varUsername & ") and password.")
        my_program_path = Get_Application_Registry_Data(7)
        Try
            Open_File_For_Execution("sc", "stop torvolio.Sync.SVC." & Service_Suffix)
        Catch ex As Exception
            Err.Clear()
        End Try

        frmMainInterface.StatusBarPanel1.Text = "Checking for torvolio.Sync.SVC." & Service_Suffix
        pause_time(7)

        Try
            ' Refresh is needed because the controller still holds the status read before sc stop
            ' ran; without it the check would see the old value.
            OutlookService.Refresh()
            If OutlookService.Status = ServiceControllerStatus.Stopped Then
                MsgBox("torvolio Sync Service has been stopped.")
            Else
                MsgBox("torvolio Sync Windows Service torvolio.Sync.SVC." & Service_Suffix & " did not stop.")
            End If
        Catch ex As Exception
            MsgBox("torvolio Sync could not read the status of torvolio.Sync.SVC." & Service_Suffix & ". Error: " & Err.Description)
            Err.Clear()
        End Try

        frmMainInterface.StatusBarPanel1.Text = ""

    End Sub

    ''' <summary>
    ''' Unregisters the service with sc delete; the service must be stopped first, and the tray
    ''' background process is removed along with it.
    ''' </summary>
    Private Sub MenuItem216_Click(sender As Object, e As EventArgs) Handles MenuItem216.Click
        Dim OutlookService As ServiceController
        Dim Service_Suffix As String = Get_Application_Registry_Data(116)

        Try
            OutlookService = New  _
               ServiceController("torvolio.Sync.SVC." & Service_Suffix)

            ' Any status other than Stopped, including StopPending, blocks the delete.
            If OutlookService.Status <> ServiceControllerStatus.Stopped Then
                MsgBox("You must first stop the torvolio Sync Windows Service.")
                Exit Sub
            End If

        Catch ex As Exception
            Err.Clear()
            MsgBox("There is no torvolio.Sync.SVC." & Service_Suffix & " service on your system to unregister.")
            Exit Sub

        End Try

        MsgBox("Windows Services Registrations is very dependent on Windows User Permissions. Before running this option, it is recommended:" & vbCrLf &
               "   1- RUN torvolio SYNC AS ADMINISTRATOR" & vbCrLf &
               "   2- Make sure that you have permission to delete services on your system" & vbCrLf &
               "   3- When Windows does not allow torvolio Sync to delete the service, torvolio Sync may exit prematurely." & vbCrLf &
               "   4- The service must be stopped BEFORE it is deleted." & vbCrLf &
               "   5- To remove the torvolio Sync services manually, run the following command from the command line:" & vbCrLf & vbCrLf &
                     "        SC DELETE torvolio.Sync.SVC." & Service_Suffix)
        Try
            ' The success message depends only on sc launching without an exception; the service
            ' status is not read again afterwards.
            Open_File_For_Execution("sc", "delete torvolio.Sync.SVC." & Service_Suffix)
            Uninstall_Background_Icon()
            MsgBox("torvolio Sync Service Unregistered.")
        Catch ex As Exception
            MsgBox("Error on Unregistered torvolio Sync Service. Err: " & Err.Description)
            Err.Clear()

        End Try

    End Sub

    ''' <summary>
    ''' Changes to the category exclusion value follow the same rule as the other user-settings
    ''' handlers.
    ''' </summary>
    Private Sub txtEmailCategoriesExcludeValue_TextChanged(sender As Object, e As EventArgs) Handles txtEmailCategoriesExcludeValue.TextChanged

        If bolFirstTimeUp Then Exit Sub
        bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()

    End Sub
End Class
