' Drives the main form's user list, the start of a conversion run and the choice of a user's
' contacts folder. Each ListUsers item carries a coded Tag string whose numbered fields are read
' through Get_Item_From_Coded_String, and that Tag is copied along wherever items are handed to
' the contact and pre-convert dialogs. The form-level flags bolUserSettingsChanged,
' bolUserSettingSyncChanged, bolUserSettingBodyTextChanged and bolDatabaseSettingsChanged are
' shared state: edit handlers raise them, and the view, convert and folder handlers pass pending
' changes to the update routines before they open another form or RDO session. Most actions first
' check bolValidLicense and end early with a message box when it is False.
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Finds a list item by the value in field 1 of its Tag and returns the first match, or Nothing
    ''' when the list is empty or no field matches.
    ''' </summary>
    Private Function User_Exists_In_User_List(ByVal strUserUniqueID As String) As System.Windows.Forms.ListViewItem
        Dim iIndex As Integer

        User_Exists_In_User_List = Nothing
        If ListUsers.Items.Count <= 0 Then Exit Function
        For iIndex = 0 To ListUsers.Items.Count - 1
            ' The comparison is an exact string match, so an ID that differs only by case or
            ' padding is not found.
            If Get_Item_From_Coded_String(CStr(ListUsers.Items(iIndex).Tag), 1) = strUserUniqueID Then
                User_Exists_In_User_List = ListUsers.Items(iIndex)
                Exit For
            End If
        Next
    End Function

    Private Sub txtCurrentUserID_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCurrentUserID.TextChanged

    End Sub

    Private Sub ListUsers_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListUsers.DoubleClick
        ' Field 1 is shown as the index database ID, field 2 as the Act! ID and field 3 as the
        ' custom status; the raw Tag is appended so the whole coded string can be inspected.
        If Current_User Is Nothing = False Then
            MsgBox("User: " & Current_User.Text & vbCrLf & _
                "Act! ID: " & Get_Item_From_Coded_String(CStr(Current_User.Tag), 2) & vbCrLf & _
                "Index Database ID: " & Get_Item_From_Coded_String(CStr(Current_User.Tag), 1) & vbCrLf & _
                "Custom Status: " & Get_Item_From_Coded_String(CStr(Current_User.Tag), 3) & vbCrLf & _
                vbCrLf & Current_User.Tag)
        End If
    End Sub

    Private Sub txtUserNotes_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUserNotes.TextChanged
        ' While bolFirstTimeUp is True, setup code can fill the box without marking settings as
        ' changed. The flag is assigned rather than combined with Or, so a False from the
        ' permission check clears a change flag set earlier.
        If bolFirstTimeUp = False Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub chkConvertCalls_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Without a selected user there is nothing to attach the setting to, so only a message is
        ' shown and no change flag is touched.
        If Current_User Is Nothing Then
            MsgBox("You must first select a user.", MsgBoxStyle.OkOnly, "torvolio Sync")
        Else
            If bolFirstTimeUp = False Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    Private Sub ViewButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewButton.Click
        Dim Selected_Contact As System.Windows.Forms.ListViewItem
        Dim iLoopCTR As Integer
        Dim strLastOperation As String

        On Error GoTo ErrorHandler
        If bolValidLicense = False Then
            MsgBox("Your license has expired.", MsgBoxStyle.OkOnly, "torvolio Sync")
            Exit Sub
        End If
        ' strLastOperation only labels the error message; it stays "110004" until the last call
        ' has run, so any failure in this method reports that code.
        strLastOperation = "110004"
        ' Pending database and user setting changes are passed to the update routines before the
        ' contact dialog is built from the list.
        If bolDatabaseSettingsChanged = True Then Update_ALL_Database_Settings()
        If bolUserSettingsChanged Or bolUserSettingSyncChanged Or bolUserSettingBodyTextChanged Then Update_All_User_Settings("View Button")

        Dim selected_contact_dialog As New frmSelectContacts
        For iLoopCTR = 0 To ListUsers.Items.Count - 1
            ' Each item is cloned, Tag included, so the dialog's list can be changed without
            ' altering this form's list. When several items are selected, the last selected clone
            ' becomes the dialog's Current_User.
            Selected_Contact = selected_contact_dialog.ListUsers.Items.Add(ListUsers.Items(iLoopCTR).Clone())
            If ListUsers.Items(iLoopCTR).Selected = True Then
                Selected_Contact.Selected = True
                Selected_Contact.EnsureVisible()
                selected_contact_dialog.Current_User = Selected_Contact
            End If
        Next
        selected_contact_dialog.txtUserSelectedID.Text = txtCurrentUserID.Text
        selected_contact_dialog.ListUsers.Focus()
        ' The dialog is shown modeless, so this method goes on at once and fills the dialog's
        ' contacts after the dialog is already visible, using the ID in txtA2OID.
        selected_contact_dialog.Show()
        selected_contact_dialog.List_Selected_Contacts_For_User(txtA2OID.Text)
        strLastOperation = "110005"
L0:
        Exit Sub
ErrorHandler:
        ' After the message, Resume L0 clears the error state and leaves the method; the dialog
        ' stays open if it was already shown.
        MsgBox("Error " & strLastOperation & " on View Contacts. Error: " & Err.Description, MsgBoxStyle.OkOnly, "torvolio Sync")
        Resume L0
    End Sub

    Private Sub txtAppointments_Folder_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAppointments_Folder.KeyUp
        ' The folder boxes are meant to be filled only by the folder picker. Every key press shows
        ' this warning; the key itself is not suppressed, because e.Handled is never set.
        MsgBox("You have to select a folder using the pick folder tool.", MsgBoxStyle.OkOnly, "torvolio Sync")
    End Sub

    Private Sub txtCalls_Folder_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        MsgBox("You have to select a folder using the pick folder tool.", MsgBoxStyle.OkOnly, "torvolio Sync")
    End Sub

    Private Sub txtTask_Folder_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTask_Folder.KeyUp
        MsgBox("You have to select a folder using the pick folder tool.", MsgBoxStyle.OkOnly, "torvolio Sync")
    End Sub

    ''' <summary>
    ''' Uses KeyDown rather than KeyUp, so the warning shows as soon as a key is pressed.
    ''' </summary>
    Private Sub txtContactFolder_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtContactFolder.KeyDown
        MsgBox("You have to select a folder using the pick folder tool.", MsgBoxStyle.OkOnly, "torvolio Sync")
    End Sub

    Private Sub txtJournal_Folder_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        MsgBox("You have to select a folder using the pick folder tool.", MsgBoxStyle.OkOnly, "torvolio Sync")
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim iIndex As Integer
        Dim objListItem As System.Windows.Forms.ListViewItem
        Dim dlgMessage As MsgBoxResult

        'initialize variables
        Dim frmPreConvertScreenInst As New frmPreConvertScreen
        ' The pre-convert form is created before these checks; each early exit returns without
        ' showing it.
        If bolValidLicense = False Then
            MsgBox("License has either expired or is invalid. " & _
                "Click on Registration->Purchase to purchase a license.", MsgBoxStyle.OkOnly, "torvolio Sync")
            Exit Sub
        End If
        ' The checked count is tested against the licensed maximum first. For example, with
        ' iMaxNumberOfUsers = 3, four checked users end the method here, while zero checked users
        ' are stopped by the next check.
        If ListUsers.CheckedItems.Count > iMaxNumberOfUsers Then
            MsgBox("The number of users on your database exceeds the licensed users of torvolio Sync.", MsgBoxStyle.OkOnly, "torvolio Sync")
            Exit Sub
        End If
        ' A single-user license skips the empty-selection check, because that path never reads the
        ' check boxes.
        If iMaxNumberOfUsers > 1 Then
            If ListUsers.CheckedItems.Count = 0 Then
                MsgBox("Error. There are no users selected to be processed.", MsgBoxStyle.OkOnly, "torvolio Sync")
                Exit Sub
            End If
        End If
        If chkIgnoreUpdateDates.Checked = True Then
            dlgMessage = MsgBox("You have FORCE UPDATE enabled!. " & vbCrLf & "This will overwrite the non-dominant database with the data from the dominant one." & vbCrLf & "Do you want to continue?", MsgBoxStyle.YesNoCancel, "Force Overwrite Warning")
            ' Only Yes continues. No, Cancel and closing the box all end the method before any
            ' settings are saved.
            If dlgMessage = MsgBoxResult.No Or dlgMessage = MsgBoxResult.Cancel Then Exit Sub
        End If

        If bolDatabaseSettingsChanged = True Then Update_ALL_Database_Settings()
        ' Setting changes are saved before the user list is copied, so the pre-convert screen
        ' starts from stored settings.
        If bolUserSettingsChanged Or bolUserSettingSyncChanged Or bolUserSettingBodyTextChanged Then Update_All_User_Settings("PreConvert1")
        ' With a one-user license, the first list item is always processed, whether or not it is
        ' checked; if the list is empty, the method stops.
        If iMaxNumberOfUsers = 1 Then
            If ListUsers.Items.Count = 0 Then
                MsgBox("Error. There are no users selected to be processed.", MsgBoxStyle.OkOnly, "torvolio Sync")
                Exit Sub
            End If
            objListItem = frmPreConvertScreenInst.ListUsers.Items.Add(ListUsers.Items(0).Text)
            ' The Tag is copied with the text so the pre-convert screen gets the same coded user
            ' fields.
            objListItem.Tag = ListUsers.Items(0).Tag
        Else
            For iIndex = 0 To ListUsers.Items.Count - 1
                If ListUsers.Items(iIndex).Checked = False Then Continue For
                objListItem = frmPreConvertScreenInst.ListUsers.Items.Add(ListUsers.Items(iIndex).Text)
                objListItem.Tag = ListUsers.Items(iIndex).Tag
            Next iIndex
        End If

        ' Evaluation licenses see the information dialog modally and must close it before the
        ' pre-convert screen opens.
        If bolTemporary_License = True Then
            Dim objEvalInfo As New frmEvalInformation
            objEvalInfo.ShowDialog()
            objEvalInfo.Dispose()
        End If
        ' ShowDialog blocks until the pre-convert screen closes, so Dispose runs only after the
        ' user is done with it.
        frmPreConvertScreenInst.ShowDialog()
        frmPreConvertScreenInst.Dispose()
    End Sub

    Private Sub PictureBox1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Dim strStoreName, strDefaultItemType, strFullStoreName As String
        Dim strLastOperation As String
        Dim strFolderName, strFolderID, strStoreID As String
        Dim bolRDOSessionStarted As Boolean
        Dim bolJustStarted As Boolean = True
        Dim strMessageClass As String
        Dim objShowNewFolder As Object = Nothing

        ' Lets the user pick a contacts folder in Outlook or Exchange through an RDO session and
        ' saves the folder's name, entry ID, store ID and store name for the user in txtA2OID.
        If Check_If_User_Can_Modify_Settings() = False Then Exit Sub
        If (bolUserSettingsChanged Or bolUserSettingSyncChanged Or bolUserSettingBodyTextChanged) And bolFirstTimeUp = False Then
            Update_All_User_Settings("SelectContacts")
        End If
        ' SelectedIndex 0 is the Outlook transport; any higher index uses an Exchange connection,
        ' which is refused while Outlook is running.
        If ComboOutlookOrExchange.SelectedIndex > 0 Then
            If Is_Outlook_Running() = True Then
                MsgBox("Outlook cannot be open when selecting a folder on an Exchange server Connection. Exit Outlook and try again.", MsgBoxStyle.OkOnly, "torvolio Sync")
                Exit Sub
            End If

        End If
        strStoreName = "" : strDefaultItemType = ""
        ' Error trapping starts only here, so a failure in the permission check, the settings
        ' update or the Outlook check is raised to the caller. Checks that exit before the session
        ' starts skip the L0 cleanup.
        On Error GoTo ErrHandler
        strFolderName = "" : strFolderID = "" : strStoreID = ""
        If bolValidLicense = False Then
            MsgBox("License has expired. Returning to main menu...", MsgBoxStyle.OkOnly, "torvolio Sync")
            Exit Sub
        End If
        If My.Computer.FileSystem.FileExists(txtDatabase.Text) = False Then
            MsgBox("You must first select a valid Act! Database.", MsgBoxStyle.OkOnly, "torvolio Sync")
            Exit Sub
        End If
        PCRM_Status_Handling_Module("Starting RDO Session. 001", True, 0)
        bolRDOSessionStarted = False
        StatusBar1.Panels(0).Text = "Starting Exchange/Outlook Session"
        ' The combo index is cast directly to Transport_Options, so the combo's item order must
        ' match that enumeration.
        If Start_RDO_Session(txtOutlookProfile.Text, txtUserProfilePassword.Text, _
                txtExchangeMailbox.Text, txtExchangeServerName.Text, txtExchangePassword.Text, _
                CType(ComboOutlookOrExchange.SelectedIndex, Transport_Options)) = False Then
            ' Picks the message by the combo's text, not its index. After either message,
            ' objShowNewFolder is still Nothing, so control falls to L0 and the session is closed.
            If ComboOutlookOrExchange.Text = "Outlook" Then
                MsgBox("Failed to Start Outlook. Either Outlook is not installed or your messaging libraries are not functioning. " & _
                    "For more details on this error, refer to the processing log.", MsgBoxStyle.OkOnly, "torvolio Sync")
            Else
                MsgBox("Failed to Start the Exchange Connector. This could be caused by one of the " & _
                    "reasons below:" & vbCrLf & _
                    "    1- Your messaging (MAPI) libraries are not functioning." & vbCrLf & _
                    "    2- The Exchange Mailbox does not exist." & vbCrLf & _
                    "    3- You do not have permissions to access Exchange." & vbCrLf & _
                    vbCrLf & "Please use the test mechanism to ensure that you can successfully access " & _
                    "the Exchange mailbox and then set all the correct permissions.", MsgBoxStyle.OkOnly, "torvolio Sync")
            End If
        Else
            PCRM_Status_Handling_Module("Selecting Contacts Folder. 001a", True, 0)
            ' Setting ParentWindow makes RDO dialogs owned by this form.
            RDOSession.ParentWindow = Me.Handle
            strLastOperation = "CTFLD 002"
            PCRM_Status_Handling_Module("Selecting Contacts Folder. 002", True, 0)
            StatusBar1.Panels(0).Text = "Select Contacts Folder"
            ' The red label marks which folder is being chosen, and DoEvents repaints it before
            ' the picker dialog blocks the thread.
            lblContactFolder.BackColor = System.Drawing.Color.Red
            System.Windows.Forms.Application.DoEvents()
            strLastOperation = "CTFLD 002-1"
            PCRM_Status_Handling_Module("Selecting Contacts Folder. 003", True, 0)
            ' Both the saved entry ID and store ID must be non-empty to reopen the saved folder as
            ' the picker's starting point; with only one of them present, the saved folder is not
            ' used.
            If txtContactsEntryID.Text.Length > 0 And txtContactsStoreID.Text.Length > 0 Then
                On Error Resume Next
                PCRM_Status_Handling_Module("Selecting Contacts Folder. 004", True, 0)
                objShowNewFolder = RDOSession.GetFolderFromID(txtContactsEntryID.Text, txtContactsStoreID.Text)
                PCRM_Status_Handling_Module("Selecting Contacts Folder. 005", True, 0)
                ' If the saved folder cannot be opened, the error is logged and cleared, and the
                ' picker then opens with no starting folder.
                If Err.Number <> 0 Then
                    PCRM_Status_Handling_Module("Error on Retrieving folder from ID. Error: " & Err.Description, True, 0)
                    Err.Clear()
                    objShowNewFolder = Nothing
                End If
            Else
                On Error Resume Next
                Err.Clear()
                PCRM_Status_Handling_Module("Selecting Contacts Folder. 006", True, 0)
                ' Only the Outlook transport falls back to the default contacts folder; on
                ' Exchange with no saved IDs the picker opens with no starting folder.
                If ComboOutlookOrExchange.SelectedIndex = 0 Then
                    PCRM_Status_Handling_Module("Selecting Contacts Folder. 007", True, 0)
                    objShowNewFolder = RDOSession.Stores.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderContacts)
                    PCRM_Status_Handling_Module("Selecting Contacts Folder. 008", True, 0)
                    If Err.Number <> 0 Then
                        PCRM_Status_Handling_Module("Error on Retrieving Default Contacts Folder. Error: " & Err.Description, True, 0)
                        Err.Clear()
                        objShowNewFolder = Nothing
                    End If
                End If
            End If
            PCRM_Status_Handling_Module("Selecting Contacts Folder. 009", True, 0)
            strLastOperation = "CTFLD 003"
            ' From here to the end of the branch an error skips to the next statement instead of
            ' reaching ErrHandler. The folder reads and the save below go back to ErrHandler.
            On Error Resume Next
            PCRM_Status_Handling_Module("Selecting Contacts Folder. 010", True, 0)
            If objShowNewFolder Is Nothing Then
                'Had to include the stupid On Error in order to get around VB BS
                PCRM_Status_Handling_Module("Selecting Contacts Folder. 0011", True, 0)
                ' Errors from the picker are shown to the user and cleared, leaving
                ' objShowNewFolder as Nothing so nothing is saved.
                objShowNewFolder = RDOSession.PickFolder(, "Select a Contacts Folder", Me)
                PCRM_Status_Handling_Module("Selecting Contacts Folder. 0012", True, 0)
                If Err.Number <> 0 Then
                    PCRM_Status_Handling_Module("Error on Contacts PickFolder. Error: " & Err.Description, True, 0)
                    MsgBox("Error on selecting Contact folder. Error: " & Err.Description, MsgBoxStyle.OkOnly, "torvolio Sync")
                    Err.Clear()
                    objShowNewFolder = Nothing
                End If
            Else
                PCRM_Status_Handling_Module("Selecting Contacts Folder. 013", True, 0)
                ' The current folder is passed as the picker's initial selection.
                objShowNewFolder = RDOSession.PickFolder(objShowNewFolder, "Select a Contacts Folder", Me)
                PCRM_Status_Handling_Module("Selecting Contacts Folder. 014", True, 0)
                If Err.Number <> 0 Then
                    PCRM_Status_Handling_Module("Error on Contacts Typed PickFolder. Error: " & Err.Description, True, 0)
                    MsgBox("Error on selecting Contact folder. Error: " & Err.Description, MsgBoxStyle.OkOnly, "torvolio Sync")
                    Err.Clear()
                    objShowNewFolder = Nothing
                End If
            End If
            PCRM_Status_Handling_Module("Selecting Contacts Folder. 0015", True, 0)
            StatusBar1.Panels(0).Text = ""
            strLastOperation = "SCNT 1"
            On Error GoTo ErrHandler
        End If
        If objShowNewFolder Is Nothing = False Then
            PCRM_Status_Handling_Module("Selecting Contacts Folder. 016", True, 0)
            strMessageClass = objShowNewFolder.DefaultMessageClass
            ' A wrong item type only warns; the folder is still saved. For example,
            ' "IPM.Contact.Custom" contains "IPM.Contact" and passes silently, while "IPM.Note"
            ' gets the warning.
            If strMessageClass.IndexOf("IPM.Contact") < 0 Then
                MsgBox("The defaul Item Type for the folder you selected is not Contacts and may generate Sync Errors.", _
                        MsgBoxStyle.OkOnly, "torvolio Sync")
            End If
            PCRM_Status_Handling_Module("Selecting Contacts Folder. 017", True, 0)
            strFolderName = objShowNewFolder.Name
            strFolderID = objShowNewFolder.EntryID
            strStoreID = objShowNewFolder.StoreID
            ' The store name is read through the folder's parent, which raises an error, and goes
            ' to ErrHandler, if the folder has no parent store.
            strFullStoreName = objShowNewFolder.Parent.Store.Name
            PCRM_Status_Handling_Module("Selecting Contacts Folder. 018", True, 0)
            frmMainInterface.Activate()
            PCRM_Status_Handling_Module("Selecting Contacts Folder. 021", True, 0)
            ' CInt raises an error when txtA2OID holds no number, so the folder is not saved and
            ' ErrHandler shows the message instead.
            Call Set_Contact_Folder_Settings_For_User(strFolderName, strFolderID, strStoreID, CInt(txtA2OID.Text), strFullStoreName)
            PCRM_Status_Handling_Module("Selecting Contacts Folder. 022", True, 0)
            If ComboOutlookOrExchange.SelectedIndex = 0 Then
                ' With the Outlook transport, the profile box follows the profile RDO actually
                ' opened, and the change flag is raised so that value is saved later.
                If txtOutlookProfile.Text <> RDOSession.ProfileName Then
                    txtOutlookProfile.Text = RDOSession.ProfileName
                End If
                bolUserSettingsChanged = True
            End If
        End If
' L0 is reached after success, a failed session start, a cancelled or failed pick, and from
' ErrHandler. It resets the red label and the status text and closes the RDO session each time.
L0:
        PCRM_Status_Handling_Module("Selecting Contacts Folder. 021", True, 0)
        lblContactFolder.BackColor = System.Drawing.Color.Empty
        StatusBar1.Panels(0).Text = ""
        objShowNewFolder = Nothing
        PCRM_Status_Handling_Module("Selecting Contacts Folder. 019", True, 0)
        Call Close_RDO_Session()
        PCRM_Status_Handling_Module("Selecting Contacts Folder. 020", True, 0)
        Exit Sub

ErrHandler:
        ' An error raised before strLastOperation is first set shows no location code, because the
        ' variable is still Nothing.
        MsgBox("Error on Selecting Contact Folder at " & strLastOperation & "Failed retrieving contact folder. Error: " & Err.Description, MsgBoxStyle.OkOnly, "torvolio Sync")
        PCRM_Status_Handling_Module("Error on Selecting Contact Folder at " & strLastOperation & "Failed retrieving contact folder. Error: " & Err.Description, True, 0)
        ' Resume L0 clears the error and runs the common cleanup, so the session is closed even
        ' after a failure.
        Resume L0
    End Sub


End Class
