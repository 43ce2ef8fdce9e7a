' Handlers on the main settings form let the user choose three mail folders through the Redemption
' RDO folder picker, and map field combo boxes to database field IDs. Each folder handler follows
' the same path: a permission check, a refusal while Outlook runs on a native Exchange connection,
' license and database-file checks, an RDO session start, a lookup of the previously stored folder
' by entry and store ID, and the picker dialog. The chosen folder's name, EntryID and StoreID then
' go into text boxes and are persisted through Update_Email_Settings, keyed by txtA2OID. The
' shared flags bolFirstTimeUp and bolUserSettingsChanged decide whether control changes count as
' user edits. Failures jump to PROC_ERR, where strStepLog shows the last step reached.
Imports System.Globalization
Imports System.Data.OleDb
Imports Act.Shared
Imports Act.Shared.Sets
Imports Act.Shared.Logic
Imports Act.Shared.Validation.Markup
Imports System.Management


Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

#Region " User Sets "

    ''' <summary>
    ''' Picks the source Sent Items folder. Unlike the two destination pickers, it first saves
    ''' pending edits, falls back to the default Sent Mail folder when no IDs are stored, and copies
    ''' the session's profile name back for Outlook. Cancelling leaves the stored folder untouched
    ''' rather than offering to clear it.
    ''' </summary>
    Private Sub PictureBox5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox5.Click

        ' The permission check comes before anything else, so a user without rights causes no
        ' save, no session start and no dialog.
        If Not Check_If_User_Can_Modify_Settings() Then Exit Sub

        'first, if the user made any changes on the form, save them to the DB.
        If (bolUserSettingsChanged Or bolUserSettingSyncChanged Or bolUserSettingBodyTextChanged) And Not bolFirstTimeUp Then
            ' Any of the three change flags triggers a full save tagged "SelectSentItems". This is
            ' skipped while bolFirstTimeUp is set, so values loaded during form setup are not
            ' written back as edits.
            Update_All_User_Settings("SelectSentItems")
        End If
        ' Only the native Exchange transport refuses to continue while Outlook is running; the
        ' Outlook transport goes straight on to the session start.
        If ComboOutlookOrExchange.SelectedIndex = Transport_Options.Exchange_Native Then
            If Is_Outlook_Running() Then
                MsgBox("Outlook cannot be open when selecting a folder on an Exchange server Connection. Exit Outlook and try again.")
                Exit Sub
            End If
        End If


        ' strStepLog is reassigned as each stage is reached, so a failure message names the stage,
        ' for example "CTFLD 003" for the picker dialog.
        Dim strSQL, strStepLog, strPartialStepLog, strError As String
        strSQL = ""
        strStepLog = ""
        strPartialStepLog = ""

        'take care of the error handling here....
        On Error GoTo PROC_ERR

        ' The license and database checks run after the error handler is installed, but they
        ' simply show a message and leave on failure.
        If Not bolValidLicense Then
            MsgBox("License has expired. Returning to main menu...")
            Exit Sub
        End If

        ' Only the existence of the database path is checked here, not its contents.
        If Not My.Computer.FileSystem.FileExists(txtDatabase.Text) Then
            MsgBox("You must first select a valid Act! Database.")
            Exit Sub
        End If


        'start the RDO session.......
        If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("Starting RDO Session. 001-10", True, 0)
        StatusBar1.Panels(0).Text = "Starting Exchange/Outlook Session"

        ' The session is opened from the profile, password, mailbox and server boxes plus the
        ' transport index. On failure, the message is chosen by the combo's text: exactly
        ' "Outlook" gets the Outlook message, and any other text gets the Exchange one.
        If Not Start_RDO_Session(txtOutlookProfile.Text, txtUserProfilePassword.Text, txtExchangeMailbox.Text, txtExchangeServerName.Text, txtExchangePassword.Text, ComboOutlookOrExchange.SelectedIndex) Then
            If ComboOutlookOrExchange.Text = "Outlook" Then
                MsgBox("Failed to Start Outlook. Either Outlook is not installed or your messaging libraries are not functioning. For more details on this error, refer to the processing log.")
            Else
                MsgBox("Failed to Start the Exchange Connector. This could be caused by one of the reasons below:" & vbCrLf &
                       "    1- Your messaging (MAPI) libraries are not functioning." & vbCrLf &
                       "    2- The Exchange Mailbox does not exist." & vbCrLf &
                       "    3- You do not have permissions to access Exchange." & vbCrLf & vbCrLf &
                       "Please use the test mechanism to ensure that you can successfully access the Exchange mailbox and then set all the correct permissions.")
            End If
            Exit Sub
        End If

        Dim fldSelectedSentFolder As Redemption.RDOFolder

        strStepLog = "CTINBX 002"
        If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("Selecting Sent Items Folder. 002", True, 0)
        StatusBar1.Panels(0).Text = "Select Sent Items Folder"
        ' DoEvents lets the status bar repaint before the folder lookup and dialog, which can take
        ' a while.
        Application.DoEvents()

        ' Both stored IDs must be non-empty. A lookup that raises an error, for example for a
        ' folder that no longer exists, becomes Nothing, so the picker just opens without a
        ' preselection instead of reaching PROC_ERR.
        If txtEmailSentItemsEntryID.Text.Length > 0 And txtEmailSentItemsStoreID.Text.Length > 0 Then
            On Error Resume Next
            fldSelectedSentFolder = RDOSession.GetFolderFromID(txtEmailSentItemsEntryID.Text, txtEmailSentItemsStoreID.Text)
            If Err.Number <> 0 Then
                Err.Clear()
                fldSelectedSentFolder = Nothing
            End If
        Else
            'if one is not pre-configured, just pick up the default folder.
            On Error Resume Next
            ' Clearing first makes sure the Err.Number test below reflects only the default-folder
            ' lookup.
            Err.Clear()
            ' Asks for the Sent Mail default folder of the session's stores as a starting point
            ' when nothing is configured yet.
            fldSelectedSentFolder = RDOSession.Stores.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderSentMail)
            If Err.Number <> 0 Then
                Err.Clear()
                fldSelectedSentFolder = Nothing
            End If
        End If

        strStepLog = "CTFLD 003"

        'trap for errors with the Saveide dialogue box itself
        On Error Resume Next
        ' With Resume Next still active, a failing dialog falls through to the Err check below. A
        ' preselected folder makes the dialog open at the current setting.
        If fldSelectedSentFolder IsNot Nothing Then
            fldSelectedSentFolder = RDOSession.PickFolder(fldSelectedSentFolder, "Select the Sent Items Folder", Me)
        Else
            fldSelectedSentFolder = RDOSession.PickFolder(, "Select the Sent Folder", Me)
        End If
        ' The status text is cleared whether the dialog succeeded, failed or was cancelled.
        StatusBar1.Panels(0).Text = ""

        If Err.Number <> 0 Then
            MsgBox("Error on folder selection. Error: " & Err.Description)
            Err.Clear()
            Exit Sub
        End If

        ' Normal error handling is restored, so later property reads on the folder fail into
        ' PROC_ERR.
        On Error GoTo PROC_ERR

        strStepLog = "SCNT 1"
        ' Brings the main interface form back to the front after the modal picker closes.
        frmMainInterface.Activate()

        ' A Nothing result, which this code treats as no selection, leaves every stored field as
        ' it was.
        If fldSelectedSentFolder Is Nothing Then
            Exit Sub
        End If

        txtEmailSentItemsName.Text = fldSelectedSentFolder.Name
        ' EntryID and StoreID are the pair that GetFolderFromID uses above on the next click, so
        ' together they identify the saved folder.
        txtEmailSentItemsEntryID.Text = fldSelectedSentFolder.EntryID
        txtEmailSentItemsStoreID.Text = fldSelectedSentFolder.StoreID
        ' The store's display name is read through the folder's parent.
        txtSentItemsStoreName.Text = fldSelectedSentFolder.Parent.Store.Name
        ' Persists the email settings for the record identified by txtA2OID, so the folder choice
        ' is saved immediately rather than waiting for a full settings save.
        Update_Email_Settings(txtA2OID.Text)

        ' For the Outlook transport, the profile the session actually opened is copied back into
        ' the profile box. Setting the change flag makes the next full save include it, so the
        ' saved profile matches the one the folder IDs came from.
        If ComboOutlookOrExchange.SelectedIndex = Transport_Options.Outlook Then
            'set the profile (Outlook)
            If txtOutlookProfile.Text <> RDOSession.ProfileName Then
                txtOutlookProfile.Text = RDOSession.ProfileName
            End If
            bolUserSettingsChanged = True
        End If

        strStepLog = "SCNT 34"

' This common exit clears the status bar. It is reached both by normal flow and by Resume from
' PROC_ERR.
PROC_CONTINUE:
        StatusBar1.Panels(0).Text = ""
        Exit Sub

PROC_ERR:
        ' The step code is concatenated directly before the fixed text. Resume then clears the
        ' error state and leaves through PROC_CONTINUE.
        MsgBox("Error on Selecting Sent Items Folder at " & strStepLog & "Failed retrieving Sent Items folder. Error: " & Err.Description)
        Resume PROC_CONTINUE


    End Sub

    ''' <summary>
    ''' Picks the folder used as the inbox destination. No pending edits are saved first, and when
    ''' no IDs are stored the picker opens without any preselection. Cancelling offers to clear the
    ''' setting.
    ''' </summary>
    Private Sub PicSelectInboxDestination_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PicSelectInboxDestination.Click


        If Not Check_If_User_Can_Modify_Settings() Then Exit Sub

        If ComboOutlookOrExchange.SelectedIndex = Transport_Options.Exchange_Native Then
            If Is_Outlook_Running() Then
                MsgBox("Outlook cannot be open when selecting a folder on an Exchange server Connection. Exit Outlook and try again.")
                Exit Sub
            End If
        End If

        Dim intAnswer As Integer
        Dim strSQL, strStepLog, strError As String
        strSQL = ""
        strStepLog = ""

        Dim fldSelectedInboxDestination As Redemption.RDOFolder = Nothing

        'take care of the error handling here....
        On Error GoTo PROC_ERR

        If Not bolValidLicense Then
            MsgBox("License has expired. Returning to main menu...")
            Exit Sub
        End If

        If Not My.Computer.FileSystem.FileExists(txtDatabase.Text) Then
            MsgBox("You must first select a valid Act! Database.")
            Exit Sub
        End If

        'start the RDO session.......
        If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("Starting RDO Session. 001-10", True, 0)
        StatusBar1.Panels(0).Text = "Starting Exchange/Outlook Session"
        If Not Start_RDO_Session(txtOutlookProfile.Text, txtUserProfilePassword.Text, txtExchangeMailbox.Text, txtExchangeServerName.Text, txtExchangePassword.Text, ComboOutlookOrExchange.SelectedIndex) Then
            If ComboOutlookOrExchange.Text = "Outlook" Then
                MsgBox("Failed to Start Outlook. Either Outlook is not installed or your messaging libraries are not functioning. For more details on this error, refer to the processing log.")
            Else
                MsgBox("Failed to Start the Exchange Connector. This could be caused by one of the reasons below:" & vbCrLf &
                       "    1- Your messaging (MAPI) libraries are not functioning." & vbCrLf &
                       "    2- The Exchange Mailbox does not exist." & vbCrLf &
                       "    3- You do not have permissions to access Exchange." & vbCrLf & vbCrLf &
                       "Please use the test mechanism to ensure that you can successfully access the Exchange mailbox and then set all the correct permissions.")
            End If
            Exit Sub
        End If

        strStepLog = "CTINBX 002"
        If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("Selecting Sent Items Folder. 002", True, 0)
        StatusBar1.Panels(0).Text = "Select Inbox Destination Folder"
        Application.DoEvents()

        strStepLog = "CTFLD 002-1"

        ' Only stored IDs are looked up; with either ID empty, fldSelectedInboxDestination stays
        ' Nothing and the dialog opens unselected.
        If txtInboxDestinationFolderEntryID.Text.Length > 0 And txtInboxDestinationFolderStoreID.Text.Length > 0 Then
            On Error Resume Next
            fldSelectedInboxDestination = RDOSession.GetFolderFromID(txtInboxDestinationFolderEntryID.Text, txtInboxDestinationFolderStoreID.Text)
            If Err.Number <> 0 Then
                Err.Clear()
                fldSelectedInboxDestination = Nothing
            End If
        End If

        strStepLog = "CTFLD 003"

        'trap for errors with the Saveide dialogue box itself
        On Error Resume Next
        ' As in the Sent Items picker, the dialog runs under Resume Next, so its own failure shows
        ' a message and exits instead of reaching PROC_ERR.
        If fldSelectedInboxDestination IsNot Nothing Then
            fldSelectedInboxDestination = RDOSession.PickFolder(fldSelectedInboxDestination, "Select the Inbox Destination Folder", Me)
        Else
            fldSelectedInboxDestination = RDOSession.PickFolder(, "Select the Inbox Destination Folder", Me)
        End If
        StatusBar1.Panels(0).Text = ""
        If Err.Number <> 0 Then
            MsgBox("Error on folder selection. Error: " & Err.Description)
            Err.Clear()
            Exit Sub
        End If
        On Error GoTo PROC_ERR
        strStepLog = "SCNT 1"
        frmMainInterface.Activate()


        ' A Nothing result asks whether to clear the setting. Yes empties the name and both IDs
        ' and saves them, so the next click skips the ID lookup; No keeps the old values.
        If fldSelectedInboxDestination Is Nothing Then
            intAnswer = MsgBox("Do you want to clear the Inbox Destination folder settings?", MsgBoxStyle.YesNo)
            If intAnswer = vbNo Then
                Exit Sub
            End If
            txtInboxDestinationFolderName.Text = ""
            txtInboxDestinationFolderEntryID.Text = ""
            txtInboxDestinationFolderStoreID.Text = ""
            Update_Email_Settings(txtA2OID.Text)

            Exit Sub
        End If


        ' The name is for display, while the EntryID and StoreID pair is what later lookups rely
        ' on.
        txtInboxDestinationFolderName.Text = fldSelectedInboxDestination.Name
        txtInboxDestinationFolderEntryID.Text = fldSelectedInboxDestination.EntryID
        txtInboxDestinationFolderStoreID.Text = fldSelectedInboxDestination.StoreID

        ' The new folder is saved at once under the txtA2OID key, like the clear path above.
        Update_Email_Settings(txtA2OID.Text)

        strStepLog = "SCNT 34"

PROC_CONTINUE:
        StatusBar1.Panels(0).Text = ""
        Exit Sub

PROC_ERR:
        MsgBox("Error on Selecting Inbox Destination Folder at " & strStepLog & "Failed retrieving Inbox Destination folder. Error: " & Err.Description)
        Resume PROC_CONTINUE


    End Sub

    ''' <summary>
    ''' Picks the sent items destination folder, using the same flow as the inbox destination
    ''' picker, including the offer to clear on cancel, but without the status log call before the
    ''' dialog.
    ''' </summary>
    Private Sub PicSelectSentItemsDestination_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PicSelectSentItemsDestination.Click


        If Not Check_If_User_Can_Modify_Settings() Then Exit Sub

        If ComboOutlookOrExchange.SelectedIndex = Transport_Options.Exchange_Native Then
            If Is_Outlook_Running() Then
                MsgBox("Outlook cannot be open when selecting a folder on an Exchange server Connection. Exit Outlook and try again.")
                Exit Sub
            End If
        End If
        Dim intAnswer As Integer
        Dim strStepLog As String
        Dim fldSelectedSentItems As Redemption.RDOFolder = Nothing

        'take care of the error handling here....
        On Error GoTo PROC_ERR

        If Not bolValidLicense Then
            MsgBox("License has expired. Returning to main menu...")
            Exit Sub
        End If

        If Not My.Computer.FileSystem.FileExists(txtDatabase.Text) Then
            MsgBox("You must first select a valid Act! Database.")
            Exit Sub
        End If
        'start the RDO session.......
        If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("Starting RDO Session. 001-10", True, 0)
        StatusBar1.Panels(0).Text = "Starting Exchange/Outlook Session"
        If Not Start_RDO_Session(txtOutlookProfile.Text, txtUserProfilePassword.Text, txtExchangeMailbox.Text, txtExchangeServerName.Text, txtExchangePassword.Text, ComboOutlookOrExchange.SelectedIndex) Then
            If ComboOutlookOrExchange.Text = "Outlook" Then
                MsgBox("Failed to Start Outlook. Either Outlook is not installed or your messaging libraries are not functioning. For more details on this error, refer to the processing log.")
            Else
                MsgBox("Failed to Start the Exchange Connector. This could be caused by one of the reasons below:" & vbCrLf &
                       "    1- Your messaging (MAPI) libraries are not functioning." & vbCrLf &
                       "    2- The Exchange Mailbox does not exist." & vbCrLf &
                       "    3- You do not have permissions to access Exchange." & vbCrLf & vbCrLf &
                       "Please use the test mechanism to ensure that you can successfully access the Exchange mailbox and then set all the correct permissions.")
            End If
            Exit Sub
        End If

        strStepLog = "CTINBX 002"
        StatusBar1.Panels(0).Text = "Select Sent Items Destination Folder"
        Application.DoEvents()

        strStepLog = "CTFLD 002-1"

        ' The lookup only runs when both IDs are present. Its failure is swallowed so a stale or
        ' moved folder just means no preselection.
        If txtSentItemsDestinationFolderEntryID.Text.Length > 0 And txtSentItemsDestinationFolderStoreID.Text.Length > 0 Then
            On Error Resume Next
            fldSelectedSentItems = RDOSession.GetFolderFromID(txtSentItemsDestinationFolderEntryID.Text, txtSentItemsDestinationFolderStoreID.Text)
            If Err.Number <> 0 Then
                Err.Clear()
                fldSelectedSentItems = Nothing
            End If
        End If

        strStepLog = "CTFLD 003"

        'trap for errors with the Saveide dialogue box itself
        On Error Resume Next
        ' The preselected folder, when found, is passed so the dialog starts at the current
        ' setting.
        If fldSelectedSentItems IsNot Nothing Then
            fldSelectedSentItems = RDOSession.PickFolder(fldSelectedSentItems, "Select the Sent Items Destination Folder", Me)
        Else
            fldSelectedSentItems = RDOSession.PickFolder(, "Select the Sent Items Destination Folder", Me)
        End If
        StatusBar1.Panels(0).Text = ""
        If Err.Number <> 0 Then
            MsgBox("Error on folder selection. Error: " & Err.Description)
            Err.Clear()
            Exit Sub
        End If
        On Error GoTo PROC_ERR
        strStepLog = "SCNT 1"
        frmMainInterface.Activate()

        ' Answering Yes wipes all three destination boxes and saves them, which leaves this
        ' destination unset.
        If fldSelectedSentItems Is Nothing Then
            intAnswer = MsgBox("Do you want to clear the Sent Items Destination folder settings?", MsgBoxStyle.YesNo)
            If intAnswer = vbNo Then
                Exit Sub
            End If
            txtSentItemsDestinationFolderName.Text = ""
            txtSentItemsDestinationFolderEntryID.Text = ""
            txtSentItemsDestinationFolderStoreID.Text = ""
            Update_Email_Settings(txtA2OID.Text)
            Exit Sub
        End If

        ' These three boxes hold the same name, EntryID and StoreID triple as the other pickers,
        ' and Update_Email_Settings persists them.
        txtSentItemsDestinationFolderName.Text = fldSelectedSentItems.Name
        txtSentItemsDestinationFolderEntryID.Text = fldSelectedSentItems.EntryID
        txtSentItemsDestinationFolderStoreID.Text = fldSelectedSentItems.StoreID

        Update_Email_Settings(txtA2OID.Text)

        strStepLog = "SCNT 34"


PROC_CONTINUE:
        StatusBar1.Panels(0).Text = ""
        Exit Sub

PROC_ERR:
        MsgBox("Error on Selecting Sent Items Destination Folder at " & strStepLog & "Failed retrieving Sent Items Destination folder. Error: " & Err.Description)
        Resume PROC_CONTINUE


    End Sub

#End Region

#Region " Reports "

    ''' <summary>
    ''' Each call creates and shows a new, non-modal details window, so repeated calls open separate
    ''' windows.
    ''' </summary>
    Private Sub MenuItem73_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'view details on a selected Outlook Calendar
        Dim frmListDetails As New frmListOutlookCalendarDetails()
        frmListDetails.Show()
    End Sub

#End Region

#Region " Field Mapping "

    ''' <summary>
    ''' Outside form setup, the permission check's result overwrites bolUserSettingsChanged, so a
    ''' refused user also clears the flag and no mapping happens. During setup the flag keeps its
    ''' previous value. "&lt;None&gt;" clears the field ID. Any other choice scans
    ''' ListFieldsToConvert for an item whose text matches and stores item 1 of its coded Tag. With
    ''' no match the old ID stays; with duplicate texts the last match wins, because the loop never
    ''' exits early.
    ''' </summary>
    Private Sub ComboEmailField1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboEmailField1.SelectedIndexChanged
        'if the program is just setting fields up, then do not process this
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If

        'get the Act! fieldID from the listview fields corresponding to listview tag
        If bolUserSettingsChanged Then
            If ComboEmailField1.Text = "<None>" Then
                txtACTEMailFieldID1.Text = ""
                Exit Sub
            End If
            For Each lvsItems As ListViewItem In ListFieldsToConvert.Items
                If lvsItems.Text = ComboEmailField1.Text Then
                    txtACTEMailFieldID1.Text = Get_Item_From_Coded_String(lvsItems.Tag, 1)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Same gating and lookup as the first email field combo, writing to the second field ID box.
    ''' </summary>
    Private Sub ComboEmailField2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboEmailField2.SelectedIndexChanged
        'if the program is just setting fields up, then do not process this
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If

        'get the Act! fieldID from the listview fields corresponding to listview tag
        If bolUserSettingsChanged Then
            If ComboEmailField2.Text = "<None>" Then
                txtACTEMailFieldID2.Text = ""
                Exit Sub
            End If
            For Each lvsItems As ListViewItem In ListFieldsToConvert.Items
                If lvsItems.Text = ComboEmailField2.Text Then
                    txtACTEMailFieldID2.Text = Get_Item_From_Coded_String(lvsItems.Tag, 1)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Same permission gating and list lookup as the first combo, for the third email field ID.
    ''' </summary>
    Private Sub ComboEmailField3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboEmailField3.SelectedIndexChanged
        'if the program is just setting fields up, then do not process this
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If

        'get the Act! fieldID from the listview fields corresponding to listview tag
        If bolUserSettingsChanged Then
            If ComboEmailField3.Text = "<None>" Then
                txtACTEMailFieldID3.Text = ""
                Exit Sub
            End If
            For Each lvsItems As ListViewItem In ListFieldsToConvert.Items
                If lvsItems.Text = ComboEmailField3.Text Then
                    txtACTEMailFieldID3.Text = Get_Item_From_Coded_String(lvsItems.Tag, 1)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Same as the other email field combos, for the fourth field ID; "&lt;None&gt;" again empties
    ''' the box.
    ''' </summary>
    Private Sub ComboEmailField4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboEmailField4.SelectedIndexChanged
        'if the program is just setting fields up, then do not process this
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If

        'get the Act! fieldID from the listview fields corresponding to listview tag
        If bolUserSettingsChanged Then
            If ComboEmailField4.Text = "<None>" Then
                txtACTEMailFieldID4.Text = ""
                Exit Sub
            End If
            For Each lvsItems As ListViewItem In ListFieldsToConvert.Items
                If lvsItems.Text = ComboEmailField4.Text Then
                    txtACTEMailFieldID4.Text = Get_Item_From_Coded_String(lvsItems.Tag, 1)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Same pattern for the fifth email field ID; an unmatched text leaves the box as it was.
    ''' </summary>
    Private Sub ComboEmailField5_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboEmailField5.SelectedIndexChanged
        'if the program is just setting fields up, then do not process this
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
        'get the Act! fieldID from the listview fields corresponding to listview tag
        If bolUserSettingsChanged Then
            If ComboEmailField5.Text = "<None>" Then
                txtACTEMailFieldID5.Text = ""
                Exit Sub
            End If
            For Each lvsItems As ListViewItem In ListFieldsToConvert.Items
                If lvsItems.Text = ComboEmailField5.Text Then
                    txtACTEMailFieldID5.Text = Get_Item_From_Coded_String(lvsItems.Tag, 1)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Applies the same mapping to the field set by the inbox set-field action. The selected
    ''' display name is resolved through ListFieldsToConvert to the field ID stored in
    ''' txtInboxActionsSetFieldID.
    ''' </summary>
    Private Sub ComboInboxSetFieldAction_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboInboxSetFieldAction.SelectedIndexChanged
        'if the program is just setting fields up, then do not process this
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If

        'get the Act! fieldID from the listview fields corresponding to listview tag
        If bolUserSettingsChanged Then
            If ComboInboxSetFieldAction.Text = "<None>" Then
                txtInboxActionsSetFieldID.Text = ""
                Exit Sub
            End If

            '08142009 added a <set field> action....
            For Each lvsItems As ListViewItem In ListFieldsToConvert.Items
                If lvsItems.Text = ComboInboxSetFieldAction.Text Then
                    txtInboxActionsSetFieldID.Text = Get_Item_From_Coded_String(lvsItems.Tag, 1)
                End If
            Next
        End If
    End Sub

#End Region

    ''' <summary>
    ''' One handler serves three controls. It only records that settings changed, subject to the
    ''' permission check, and skips that while the form is being populated.
    ''' </summary>
    Private Sub chkIntegratedEmailsTag_Changed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIntegratedEmailsTagEnabled.CheckedChanged, txtIntegratedEmailsTag.TextChanged, txtInboxActionsSetFieldValue.TextChanged
        If Not GlobalVariables.bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub
End Class
