' Event handlers behind the main form's settings controls and its license, support, maintenance
' and debug menus. The body-text and header controls reset the contact and calendar
' intelligent-update dates to d_ACT_BeginDate, so a changed setting takes effect over the whole
' date range. Activate_The_License loads Our_License_Manager, asks it to accept the license and,
' on success, records the result, shows a message and closes the form. Other menus add a startup
' shortcut, email the log file through Redemption and delete the indexing database. Debug menu
' items flip their own check mark, copy it into DB_Level and, for most of them, save it to the
' registry.
Imports Sync_Twenty_Ten.GlobalVariables
Imports Act.Framework
Imports Redemption
Imports System.ServiceProcess
Imports System.IO
Imports System.Management
Imports System.Windows.Forms
Imports Act.Framework.FileSync
Imports System.ComponentModel

Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub chkActivitiesBodyTextDateFilter_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkActivitiesBodyTextDateFilter.CheckedChanged
        ' During first load (bolFirstTimeUp) the permission check is skipped and
        ' bolUserSettingBodyTextChanged keeps its earlier value. Once the form is up, each change
        ' asks again, so a refused change never resets the dates.
        If Not bolFirstTimeUp Then bolUserSettingBodyTextChanged = Check_If_User_Can_Modify_Settings()
        If bolUserSettingBodyTextChanged Then
            ' Both dates go back to d_ACT_BeginDate because activity body text feeds both contact
            ' and calendar output. The next run then reprocesses everything from that date with
            ' the new filter.
            d_Intelligent_Contact_Update_Date.Value = d_ACT_BeginDate
            d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
        End If
    End Sub

    Private Sub dActivitiesBodyTextDateFilter_ValueChanged(sender As System.Object, e As System.EventArgs) Handles dActivitiesBodyTextDateFilter.ValueChanged
        If Not bolFirstTimeUp Then bolUserSettingBodyTextChanged = Check_If_User_Can_Modify_Settings()
        If bolUserSettingBodyTextChanged Then
            d_Intelligent_Contact_Update_Date.Value = d_ACT_BeginDate
            d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
        End If
    End Sub

    Private Sub txtActivitiesBodyTextMax_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtActivitiesBodyTextMax.TextChanged
        If Not bolFirstTimeUp Then bolUserSettingBodyTextChanged = Check_If_User_Can_Modify_Settings()
        If bolUserSettingBodyTextChanged Then
            d_Intelligent_Contact_Update_Date.Value = d_ACT_BeginDate
            d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
        End If
    End Sub

    Private Sub chkContactBodyTextEnabled_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkContactBodyTextEnabled.CheckedChanged
        If Not bolFirstTimeUp Then bolUserSettingBodyTextChanged = Check_If_User_Can_Modify_Settings()
        ' Contact body-text options affect only contact output, so only the contact date is reset.
        ' Calendar progress is kept.
        If bolUserSettingBodyTextChanged Then d_Intelligent_Contact_Update_Date.Value = d_ACT_BeginDate
    End Sub

    Private Sub chkContactBodyTextSecondary_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkContactBodyTextSecondary.CheckedChanged
        If Not bolFirstTimeUp Then bolUserSettingBodyTextChanged = Check_If_User_Can_Modify_Settings()
        If bolUserSettingBodyTextChanged Then d_Intelligent_Contact_Update_Date.Value = d_ACT_BeginDate
    End Sub

    Private Sub chkContactBodyTextFieldsList_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkContactBodyTextFieldsList.CheckedChanged
        If Not bolFirstTimeUp Then bolUserSettingBodyTextChanged = Check_If_User_Can_Modify_Settings()
        If bolUserSettingBodyTextChanged Then d_Intelligent_Contact_Update_Date.Value = d_ACT_BeginDate
    End Sub

    Private Sub chkContactBodyTextSales_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkContactBodyTextSales.CheckedChanged
        If Not bolFirstTimeUp Then bolUserSettingBodyTextChanged = Check_If_User_Can_Modify_Settings()
        If bolUserSettingBodyTextChanged Then d_Intelligent_Contact_Update_Date.Value = d_ACT_BeginDate
    End Sub

    Private Sub chkContactBodyTextNotes_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkContactBodyTextNotes.CheckedChanged
        If Not bolFirstTimeUp Then bolUserSettingBodyTextChanged = Check_If_User_Can_Modify_Settings()
        If bolUserSettingBodyTextChanged Then d_Intelligent_Contact_Update_Date.Value = d_ACT_BeginDate
    End Sub

    Private Sub txtContactsHeader_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtContactsHeader.TextChanged
        ' Uses a different check from the body-text handlers. Check_If_Database_Can_Be_Updated is
        ' expected to set bolUserSettingsChanged, which decides whether the header change resets
        ' both dates.
        Check_If_Database_Can_Be_Updated()
        If Not bolUserSettingsChanged Then Exit Sub
        d_Intelligent_Contact_Update_Date.Value = d_ACT_BeginDate
        d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
    End Sub


    Private Sub MenuItem41_Click_1(sender As System.Object, e As System.EventArgs) Handles MenuItem41.Click
        ' Every argument is a fixed value for this menu's license type and is passed through
        ' unchanged to Activate_The_License.
        Activate_The_License("3818", "LICENSE_ENCRYPTION_WORD_1", "LICENSE_ENCRYPTION_WORD_2", "LICENSE_ENCRYPTION_WORD_10", 313, 50, "Add 50 Users")
    End Sub

    Private Sub Activate_The_License(ByVal strProductID As String, Enc1 As String, Enc2 As String, strEnc10 As String, iPrimeNumber As Integer, iNumber_Of_Users As Integer, strLicenseName As String, Optional strEnc3Restore As String = "")
        Dim bolLicenseAccepted As Boolean
        ' All license manager properties must be set before U23 is called, because the manager
        ' object holds them as shared state. strProductID must be numeric or CInt throws.
        Our_License_Manager.varProductID = CInt(strProductID)
        Our_License_Manager.varEncryptionWordString1 = Enc1
        Our_License_Manager.varEncryptionWordString2 = Enc2
        Our_License_Manager.varEnc3 = strEnc3Restore
        Our_License_Manager.varLicense_Prime_Number = iPrimeNumber
        Our_License_Manager.varSoftwareHeading = strLicenseName
        bolLicenseAccepted = Our_License_Manager.U23(iNumber_Of_Users, Enc1, Enc2, strEnc10, strEnc3Restore)
        ' A rejected license leaves every flag, menu and registry value unchanged.
        If Not bolLicenseAccepted Then Exit Sub
        bolValidLicense = True
        bolTemporary_License = False
        Me.mnuRegistration.Visible = False
        ' The CPU ID is stored next to the accepted license.
        Our_License_Manager.UserRegistry8 = Melritra_Registration.Get_Cpu_ID()
        MsgBox("torvolio Sync will now exit. Restart torvolio Sync to verify that the users have been enabled/added.", MsgBoxStyle.OkOnly, "torvolio Sync")
        ' Registry slot 501 may hold an activity ID. If it is non-empty, that activity instance is
        ' deleted and the slot is cleared, so the deletion is not repeated.
        Set_Registry_Data(500, False)
        If Len(Get_Application_Registry_Data(501)) > 0 Then
            Delete_Activity_Instance_By_ActivityID(Get_Application_Registry_Data(501))
            Set_Registry_Data(501, "")
        End If
        ' The form closes only after the registry is updated, so the restart the message asks for
        ' reads the new license state.
        Me.Close()
    End Sub

    Private Sub MenuItem31_Click_1(sender As System.Object, e As System.EventArgs)
        Add_Background_Manager_To_Startup()
    End Sub

    Private Sub Add_Background_Manager_To_Startup()
        Dim oWS As Object, strStartupPath As String
        Dim strThirdPartyPath As String
        Dim sLink As Object

        strStartupPath = ""
        On Error GoTo Err_Handler

        ' Registry slot 7 holds the folder that contains the background manager executable.
        strThirdPartyPath = Get_Application_Registry_Data(7)
        ' A trailing backslash is added so the file name joins into a path. For example, C:\Tools
        ' becomes C:\Tools\, giving C:\Tools\torvolio-Sync-Background-Manager.exe.
        If Strings.Right(strThirdPartyPath, 1) <> "\" Then strThirdPartyPath = strThirdPartyPath & "\"

        ' WScript.Shell is late-bound through Object, so SpecialFolders and CreateShortcut are
        ' resolved at run time. A missing COM component raises an error that goes to Err_Handler.
        oWS = CreateObject("WScript.Shell")

        '2. Retrieve the path for the Start Menu:
        strStartupPath = oWS.SpecialFolders("Startup")
        '3. Create a shortcut for our application:
        If File.Exists(strStartupPath & "torvolio-Sync-Background.lnk") Then File.Delete(strStartupPath & "torvolio-Sync-Background.lnk")
        If Len(strStartupPath) = 0 Then
            MsgBox("Failed to retrieve Start Menu. Shortcut has to be created manually in the Start Menu.", MsgBoxStyle.OkOnly, "torvolio Sync")
            Exit Sub
        End If
        ' The Startup folder path gets the same trailing backslash as the tool folder before the
        ' shortcut file name is added to it.
        If Strings.Right(strStartupPath, 1) <> "\" Then strStartupPath = strStartupPath & "\"
        sLink = oWS.CreateShortcut(strStartupPath & "torvolio-Sync-Background.lnk")
        sLink.TargetPath = strThirdPartyPath & "torvolio-Sync-Background-Manager.exe"
        sLink.WorkingDirectory = strThirdPartyPath
        sLink.WindowStyle = 4
        ' The ",0" suffix selects the first icon in the executable.
        sLink.IconLocation = strThirdPartyPath & "torvolio-Sync-Background-Manager.exe,0"
        sLink.Save()
        MsgBox("Background Synchronization Manager Added to Startup.", MsgBoxStyle.OkOnly, "torvolio Sync")
Exit_Function:
        Exit Sub
Err_Handler:
        ' Every run-time error in this routine, including COM failures, ends here with its
        ' description shown. Resume then leaves through Exit_Function.
        MsgBox("Error on adding Background Manager to Startup. Error: " & Err.Description, MsgBoxStyle.OkOnly, "torvolio Sync")
        Resume Exit_Function
    End Sub

    Private Sub MenuItem52_Click(sender As System.Object, e As System.EventArgs) Handles MenuItem52.Click
        Dim oMsg As Redemption.RDOMail, oFolder As Redemption.RDOFolder
        On Error GoTo Err_Handler
        If My.Computer.FileSystem.FileExists(Log_Filename) Then
            ' The RDO session is opened with the profile or Exchange credentials currently typed
            ' on the form, not saved ones. The combo index chooses between the Outlook and
            ' Exchange modes.
            If Not Start_RDO_Session(txtOutlookProfile.Text, txtUserProfilePassword.Text, txtExchangeMailbox.Text, txtExchangeServerName.Text, txtExchangePassword.Text,
                                     ComboOutlookOrExchange.SelectedIndex) Then
                MsgBox("Failed to create RDO Session. Contact support.", MsgBoxStyle.OkOnly, "torvolio Sync")
                Exit Sub
            End If
            oFolder = RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderDrafts)
            If oFolder Is Nothing Then
                MsgBox("Failed to mount defaults folder. Contact support.", MsgBoxStyle.OkOnly, "torvolio Sync")
                Exit Sub
            End If
            ' The message is created in the Drafts folder and opened with Display rather than
            ' sent. The user can review it and sends it by hand.
            oMsg = oFolder.Items.Add
            oMsg.Attachments.Add(Log_Filename)
            oMsg.To = "support@vendor.example"
            oMsg.Subject = "Log File for User: " & txtUsernameLogin.Text
            oMsg.Display()
        Else
            MsgBox("There is no log file: " & Log_Filename & ". You must run the software first.", MsgBoxStyle.OkOnly, "torvolio Sync")
        End If

Err_Exit:
        Exit Sub
Err_Handler:
        ' Failures go to the shared status handler instead of a message box, so they are recorded
        ' like other processing errors.
        PCRM_Status_Handling_Module("Error on Creating Email for Processing log. Err: " & Err.Description, True, 0)
        Resume Err_Exit
    End Sub

    Private Sub MenuItem53_Click(sender As System.Object, e As System.EventArgs)
        Dim Background_Time_Of_Day_Form As New frmBackgroundTimeOfDay


        ' The dialog is shown modally, so this handler waits until it is closed.
        frmBackgroundTimeOfDay.ShowDialog()

    End Sub

    Private Sub chkEnablePhoto_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkEnablePhoto.CheckedChanged
        Dim bolFoundPhoto As Boolean, lvItem As ListViewItem
        bolFoundPhoto = False
        If Not bolFirstTimeUp Then
            ' The checkbox state is saved to registry slot 11 on every user change. Changes made
            ' during first load are not saved.
            Set_Registry_Data(11, chkEnablePhoto.Checked)
            If chkEnablePhoto.Checked Then
                For Each lvItem In Me.ListFieldsToConvert.Items
                    ' The field list is searched for an item whose text is exactly "Photo". The
                    ' loop does not stop at a match, so with duplicates the last match decides
                    ' what goes into slot 12.
                    If lvItem.Text = "Photo" Then
                        ' The first part of the item's coded Tag, which identifies the photo
                        ' field, is stored in registry slot 12 for photo sync.
                        Set_Registry_Data(12, Get_Item_From_Coded_String(lvItem.Tag, 1))
                        bolFoundPhoto = True
                    End If
                Next
                If Not bolFoundPhoto Then
                    MsgBox("There is no photo field defined in this database. Synchronization of Photos disabled.", MsgBoxStyle.OkOnly, "torvolio Sync")
                    ' Unchecking the box raises CheckedChanged again. That second call writes
                    ' False to slot 11 and skips the search, so the saved setting matches the box.
                    ' For example, a database without a Photo field ends with slot 11 = False.
                    chkEnablePhoto.Checked = False
                End If
            End If
        End If
    End Sub

    Private Sub MenuItem59_Click_1(sender As System.Object, e As System.EventArgs) Handles MenuItem59.Click
        Display_HTML_Page("http://www.vendor.example/server-video-tutorials.html", True)
    End Sub

    Private Sub MenuItem65_Click_1(sender As System.Object, e As System.EventArgs) Handles MenuItem65.Click
        ' The permission check runs before the error handler is installed, so an error inside the
        ' check itself is not caught here.
        If Not Check_If_User_Can_Modify_Settings() Then Exit Sub
        On Error GoTo Err_Handler
        Dim iAnswer As MsgBoxResult

        iAnswer = MsgBox("Resetting the indexing database will remove all your settings from the torvolio Sync Indexing Database. Do you want to continue?", MsgBoxStyle.YesNoCancel, "torvolio Sync")
        If iAnswer = MsgBoxResult.Yes Then
            If File.Exists(MainSyncDBPath) Then
                ' All six sync recordsets are closed first so their handles are released before
                ' the file is deleted.
                Close_Records(rstActivitiesSyncDB)
                Close_Records(rstContactSyncDB)
                Close_Records(rstDatabaseSettings)
                Close_Records(rstOpportunitiesSyncDB)
                Close_Records(rstTasksSyncDB)
                Close_Records(rstUsers)
                File.Delete(MainSyncDBPath)
                MsgBox("Your Indexing Datbase has been reset. You need to restart torvolio Sync.", MsgBoxStyle.OkOnly, "torvolio Sync")
                End
            End If
        End If
Err_Exit:
        Exit Sub
Err_Handler:
        ' If deletion fails, for example because the file is locked, the user gets the path to
        ' delete by hand.
        MsgBox("Failed to reset indexing database. Error: " & Err.Description & vbCrLf & "Please delete this file manually: " & MainSyncDBPath & vbCrLf &
               "Afterwards, start torvolio Sync from the Start Menu.", MsgBoxStyle.OkOnly, "torvolio Sync")
        Resume Err_Exit
    End Sub

    Private Sub MenuItem92_Click_1(sender As System.Object, e As System.EventArgs) Handles MenuItem92.Click
        If Not Check_If_User_Can_Modify_Settings() Then Exit Sub

        On Error GoTo Err_Handler

        Dim iAnswer As MsgBoxResult
        ' Only Yes continues. No and Cancel leave right away.
        iAnswer = MsgBox("This action will match all your Exchange/Outlook Calendar Events with your Act! and it will DELETE any Exchange/Outlook calendar items without a match in Act!. " & vbCrLf &
                         "This action will be applied to ALL ENABLED users and CANNOT be undone." & vbCrLf & "MAKE A BACKUP OF YOUR Exchange/Outlook FOLDER BEFORE RUNNING THIS TOOL." &
                         vbCrLf & "Do you want to continue?",
                         MsgBoxStyle.YesNoCancel)
        If iAnswer = MsgBoxResult.Cancel Or iAnswer = MsgBoxResult.No Then Exit Sub
Err_Exit:
        Exit Sub
Err_Handler:
        PCRM_Status_Handling_Module("Error on Normalize Calendar. Err: " & Err.Description, True, 0)
        Resume Err_Exit
    End Sub

    Private Sub MenuItem82_Click(sender As System.Object, e As System.EventArgs) Handles MenuItem82.Click
        ' sender is late-bound Object, so Checked is resolved at run time. The check mark is
        ' flipped by hand and then copied to DB_Level.
        If sender.Checked = True Then
            sender.Checked = False
        Else
            sender.Checked = True
        End If
        DB_Level.iDB_Login_And_Database = MenuItem82.Checked
        ' The new state is saved to the registry, so this debug category keeps its setting for
        ' later runs.
        Set_Registry_Data(Registry_Constants.iDebug1_LoginDatabase, sender.checked)

    End Sub

    Private Sub MenuItem100_Click(sender As System.Object, e As System.EventArgs) Handles MenuItem100.Click
        If sender.Checked = True Then
            sender.Checked = False
        Else
            sender.Checked = True
        End If
        DB_Level.iDB_Contacts_Outlook_To_ACT = MenuItem100.Checked
        ' Debug flags follow the same pattern: sender is the menu item named in the next line, so
        ' both refer to the flipped state.
        Set_Registry_Data(Registry_Constants.iDebug3_Contact_From_Outlook_To_ACT, sender.checked)

    End Sub

    Private Sub MenuItem102_Click(sender As System.Object, e As System.EventArgs) Handles MenuItem102.Click
        If sender.Checked = True Then
            sender.Checked = False
        Else
            sender.Checked = True
        End If
        DB_Level.iDB_Activities_Outlook_To_ACT = MenuItem102.Checked
        Set_Registry_Data(Registry_Constants.iDebug5_Activity_from_OutlookToACT, sender.checked)

    End Sub

    Private Sub MenuItem99_Click(sender As System.Object, e As System.EventArgs) Handles MenuItem99.Click
        If sender.Checked = True Then
            sender.Checked = False
        Else
            sender.Checked = True
        End If
        ' The flag is set in DB_Level before it is saved, so logging during the rest of this run
        ' already uses it.
        DB_Level.iDB_Contacts_ACT_To_Outlook = MenuItem99.Checked

        Set_Registry_Data(Registry_Constants.iDebug2_Contact_From_ACT_To_Outlook, sender.checked)

    End Sub

    Private Sub MenuItem101_Click(sender As System.Object, e As System.EventArgs) Handles MenuItem101.Click
        If sender.Checked = True Then
            sender.Checked = False
        Else
            sender.Checked = True
        End If
        DB_Level.iDB_Activities_ACT_To_Outlook = MenuItem101.Checked
        Set_Registry_Data(Registry_Constants.iDebug4_Activity_from_ACT_Outlook, sender.checked)

    End Sub

    Private Sub MenuItem103_Click(sender As System.Object, e As System.EventArgs) Handles MenuItem103.Click
        If sender.Checked = True Then
            sender.Checked = False
        Else
            sender.Checked = True
        End If
        DB_Level.iDB_Tasks_ACT_To_Outlook = MenuItem103.Checked
        Set_Registry_Data(Registry_Constants.iDebug6_Task_from_ACT_To_Outlook, sender.checked)

    End Sub

    Private Sub MenuItem104_Click(sender As System.Object, e As System.EventArgs) Handles MenuItem104.Click
        If sender.Checked = True Then
            sender.Checked = False
        Else
            sender.Checked = True
        End If
        DB_Level.iDB_Tasks_Outlook_To_ACT = MenuItem104.Checked
        Set_Registry_Data(Registry_Constants.iDebug7_Task_from_Outlook_To_ACT, sender.checked)

    End Sub

    Private Sub MenuItem105_Click(sender As System.Object, e As System.EventArgs) Handles MenuItem105.Click
        If sender.Checked = True Then
            sender.Checked = False
        Else
            sender.Checked = True
        End If
        ' Unlike the categories above, this flag is not written to the registry here.
        DB_Level.iDB_Other = MenuItem105.Checked
    End Sub

    Private Sub MenuItem106_Click(sender As System.Object, e As System.EventArgs) Handles MenuItem106.Click
        If sender.Checked = True Then
            sender.Checked = False
        Else
            sender.Checked = True
        End If
        ' Set only in DB_Level. No registry write happens in this handler.
        DB_Level.iDebug_Interface = MenuItem106.Checked
    End Sub

    Private Sub MenuItem107_Click(sender As System.Object, e As System.EventArgs) Handles MenuItem107.Click
        If sender.Checked = True Then
            sender.Checked = False
        Else
            sender.Checked = True
        End If
        ' Like the two handlers above, this stores the state only in DB_Level.
        DB_Level.iDebug10 = MenuItem107.Checked
    End Sub

End Class
