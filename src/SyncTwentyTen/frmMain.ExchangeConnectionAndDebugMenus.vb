' Handles the main form's connection tab, sync-option controls and debug menus. These handlers
' test a mailbox login, switch the connection layout, mark settings as changed, store time offsets
' and debug switches in numbered registry entries, and start license registration or purchase. A
' successful login test with a non-Outlook transport can go on to read five default folders
' through RDOSession and save their names and IDs. Most change handlers only consult
' Check_If_User_Can_Modify_Settings when bolFirstTimeUp is False, so filling controls during
' start-up does not mark settings as changed. Debug menu items write their Checked state to the
' registry, and the MenuItem136 Select handler reads those entries back to refresh the check
' marks.
Imports System.Globalization
Imports System.Threading
Imports System.Management
Imports System.Runtime.InteropServices
Imports Redemption
Imports Microsoft.Win32

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Button Click Routines"

    ''' <summary>
    ''' Runs the login test and, after a success, can offer to fill the contact, calendar, task,
    ''' Inbox and Sent Items folder settings from the mailbox's defaults. Each early Exit Sub
    ''' returns before the status panels are cleared at the end, so the last status text stays on
    ''' screen.
    ''' </summary>
    Private Sub btnTestExchangeLogin_Click(sender As Object, e As EventArgs) Handles btnTestExchangeLogin.Click
        'This attempts to log into an Exchange or Office 365 account using the settings given.

        'First check if Outlook is running.
        If Is_Outlook_Running() Then
            MsgBox("Outlook cannot be open when testing to login on an Exchange server. Exit Outlook and try again.", MsgBoxStyle.OkOnly, "torvolio Sync")
            Exit Sub
        End If

        ' The current settings are pushed through Update_All_User_Settings before the logon call,
        ' so the test works from what is on the form at that moment.
        Update_All_User_Settings("Test1")
        StatusBarPanel1.Text = "Logging in to Mailbox"
        ' DoEvents lets the status bar repaint before the logon call blocks the UI thread; the
        ' same pattern repeats before each folder lookup below.
        System.Windows.Forms.Application.DoEvents()

        ' Mailbox and server text are trimmed but the password is passed exactly as typed, so
        ' leading or trailing spaces in a password are kept. The combo's SelectedIndex is passed
        ' as the transport choice.
        If Test_Logon_Into_Exchange(Trim(txtExchangeMailbox.Text), Trim(txtExchangeServerName.Text), txtExchangePassword.Text, ComboOutlookOrExchange.SelectedIndex) = False Then
            MsgBox("Failed to login into Exchange Mailbox: " & txtExchangeMailbox.Text, MsgBoxStyle.OkOnly, "torvolio Sync")
        Else
            MsgBox("Succeeded login into Exchange Mailbox: " & txtExchangeMailbox.Text & ".", MsgBoxStyle.OkOnly, "torvolio Sync")
            'Only for registered users.
            If frmMainInterface.MenuItem81.Visible = False Then Exit Sub
            ' Only indexes greater than Transport_Options.Outlook reach the folder loading; with
            ' the Outlook profile option the handler ends after the success message.
            If ComboOutlookOrExchange.SelectedIndex > Transport_Options.Outlook Then
                'This only applies if the user chose an Exchange Server option.
                'This asks if the user wants to set default folders for all of the options to Exchange.
                If MsgBox("Do you want to load the default folders?", MsgBoxStyle.YesNo, "torvolio Sync") = MsgBoxResult.No Then Exit Sub

                ' Choosing to load the defaults also turns on chkEnableDefaulAutodiscover, whether
                ' or not that box is visible for the chosen transport.
                chkEnableDefaulAutodiscover.Checked = True

                'GET DEFAULT EMAIL FOLDERS, OTHER DEFAULT Folder, and other folder contents.
                StatusBarPanel1.Text = "Retrieving Default Contacts Folder"
                System.Windows.Forms.Application.DoEvents()
                ' Declared as Object, so Name, EntryID, StoreID and Parent.Store.Name are resolved
                ' by late binding at run time; the mixed casing of those member names does not
                ' matter because Visual Basic late binding ignores case.
                Dim oTempFolder As Object

                'CONTACTS FOLDER.
                Try
                    ' RDOSession is only used here after Test_Logon_Into_Exchange has returned
                    ' True. If a default folder comes back as Nothing it is skipped without a
                    ' message and the next folder is still tried.
                    oTempFolder = RDOSession.GetDefaultFolder(rdoDefaultFolders.olFolderContacts)
                    If Not oTempFolder Is Nothing Then
                        ' The contact folder is saved under the ID in txtA2OID together with its
                        ' entry ID, store ID and the name of the store that holds it; calendar and
                        ' tasks below follow the same call shape.
                        Set_Contact_Folder_Settings_For_User(oTempFolder.Name, oTempFolder.ENtryID, oTempFolder.StoreID, txtA2OID.Text, oTempFolder.parent.store.name)
                    End If
                Catch ex As Exception
                    ' Inside a Catch block Visual Basic fills the Err object from the caught
                    ' exception, so Err.Description carries its message. Any failure stops the
                    ' sequence: folders already saved stay saved and later ones are not loaded.
                    MsgBox("Error on retrieving default contact folder. Error: " & Err.Description, MsgBoxStyle.OkOnly, "torvolio Sync")
                    Err.Clear()
                    Exit Sub
                End Try
                Try
                    'CALENDAR FOLDER.
                    StatusBarPanel1.Text = "Retrieving Default Calendar Folder"
                    System.Windows.Forms.Application.DoEvents()
                    oTempFolder = RDOSession.GetDefaultFolder(rdoDefaultFolders.olFolderCalendar)
                    If Not oTempFolder Is Nothing Then
                        Set_Calendar_Folder_Settings_For_User(oTempFolder.Name, oTempFolder.ENtryID, oTempFolder.StoreID, txtA2OID.Text, oTempFolder.Parent.Store.Name)
                    End If
                Catch ex As Exception
                    MsgBox("Error on retrieving default calendar folder. Error: " & Err.Description, MsgBoxStyle.OkOnly, "torvolio Sync")
                    Err.Clear()
                    Exit Sub
                End Try

                Try
                    'TASK FOLDER.
                    StatusBarPanel1.Text = "Retrieving Default Tasks Folder"
                    System.Windows.Forms.Application.DoEvents()
                    oTempFolder = RDOSession.GetDefaultFolder(rdoDefaultFolders.olFolderTasks)
                    If Not oTempFolder Is Nothing Then
                        Set_Tasks_Folder_Settings_For_User(oTempFolder.Name, oTempFolder.ENtryID, oTempFolder.StoreID, txtA2OID.Text, oTempFolder.Parent.Store.Name)
                    End If
                Catch ex As Exception
                    MsgBox("Error on retrieving default Tasks folder. Error: " & Err.Description, MsgBoxStyle.OkOnly, "torvolio Sync")
                    Err.Clear()
                    Exit Sub
                End Try

                'INBOX FOLDER AND STORE.
                Try
                    StatusBarPanel1.Text = "Retrieving Default Inbox Folder"
                    System.Windows.Forms.Application.DoEvents()
                    ' Inbox and Sent Items are written straight into the form's text boxes instead
                    ' of through a Set_..._Folder_Settings_For_User helper, and
                    ' bolUserSettingsChanged is raised so the form treats the settings as
                    ' modified.
                    oTempFolder = RDOSession.GetDefaultFolder(rdoDefaultFolders.olFolderInbox)
                    If Not oTempFolder Is Nothing Then
                        txtEmailInboxName.Text = oTempFolder.name
                        txtInboxStoreName.Text = oTempFolder.Parent.Store.Name
                        txtEmailInboxEntryID.Text = oTempFolder.entryID
                        txtEmailInboxStoreID.Text = oTempFolder.storeID
                        bolUserSettingsChanged = True
                    End If
                Catch ex As Exception
                    MsgBox("Error on retrieving default Inbox folder. Error: " & Err.Description, MsgBoxStyle.OkOnly, "torvolio Sync")
                    Err.Clear()
                    Exit Sub
                End Try

                Try
                    StatusBarPanel1.Text = "Retrieving Default Sent Items Folder"
                    System.Windows.Forms.Application.DoEvents()
                    oTempFolder = RDOSession.GetDefaultFolder(rdoDefaultFolders.olFolderSentMail)
                    If Not oTempFolder Is Nothing Then
                        txtEmailSentItemsName.Text = oTempFolder.name
                        txtEmailSentItemsEntryID.Text = oTempFolder.entryID
                        txtEmailSentItemsStoreID.Text = oTempFolder.storeID
                        txtSentItemsStoreName.Text = oTempFolder.Parent.Store.Name
                        bolUserSettingsChanged = True
                    End If
                Catch ex As Exception
                    MsgBox("Error on retrieving default Sent Items folder. Error: " & Err.Description, MsgBoxStyle.OkOnly, "torvolio Sync")
                    Err.Clear()
                    Exit Sub
                End Try
                ' Shown whenever no lookup threw, even if one or more default folders came back as
                ' Nothing and were skipped.
                MsgBox("All folders have been set.", MsgBoxStyle.OkOnly, "torvolio Sync")
            End If
        End If
        ' Reached after a failed login, after a success with the Outlook profile option, and after
        ' all five folders load without an exception.
        StatusBarPanel1.Text = ""
        StatusBarPanel2.Text = ""

    End Sub


#End Region

#Region "ComboBoxes"

#Region "Form Controls"

    ''' <summary>
    ''' Rebuilds the connection frame for the chosen transport. Example: picking Exchange_Native
    ''' hides the password, labels the mailbox field "Username" and the server field "Server";
    ''' picking Office_365_With_Outlook shows the password and relabels them "SMTP Address" and
    ''' "Username". The login test always reads the same two text boxes whatever their labels say.
    ''' </summary>
    Private Sub ComboOutlookOrExchange_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboOutlookOrExchange.SelectedIndexChanged
        ' While bolFirstTimeUp is True the flag keeps its previous value, so the layout still
        ' changes during start-up without counting as a user edit.
        If bolFirstTimeUp = False Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()

        Select Case ComboOutlookOrExchange.SelectedIndex
            Case Transport_Options.Outlook
                'Outlook Profile.
                frameOutlookProfile.Visible = True
                frameExchange.Visible = False
                lblOutlookClientOrExchangeInfo.Text = "Outlook Profile"
                chkEnableDefaulAutodiscover.Visible = False
            Case Transport_Options.Office_365_With_Outlook
                frameOutlookProfile.Visible = False
                frameExchange.Visible = True
                lblExchangePassword.Visible = True
                txtExchangePassword.Visible = True
                lblOutlookClientOrExchangeInfo.Text = "Compatible with Outlook 2013 and beyond"
                chkEnableDefaulAutodiscover.Visible = True
                lblExchangeMailboxName.Text = "SMTP Address"
                lblServerName.Text = "Username"
            Case Transport_Options.Exchange_Native
                'Exchange Server (Native).
                frameOutlookProfile.Visible = False
                frameExchange.Visible = True
                lblExchangePassword.Visible = False
                txtExchangePassword.Visible = False
                lblOutlookClientOrExchangeInfo.Text = "Exchange Server Setup (Native)"
                chkEnableDefaulAutodiscover.Visible = False
                lblExchangeMailboxName.Text = "Username"
                lblServerName.Text = "Server"
            ' This case leaves chkEnableDefaulAutodiscover visible or hidden as the previous
            ' layout set it.
            Case Transport_Options.Exchange_Hosted
                'Transport only.
                frameOutlookProfile.Visible = False
                frameExchange.Visible = True
                lblExchangePassword.Visible = True
                txtExchangePassword.Visible = True
                lblOutlookClientOrExchangeInfo.Text = "Mapi/CDO Transport only."
                lblExchangeMailboxName.Text = "SMTP Address"
                lblServerName.Text = "Username"
            ' A value of -1 (no selection) also lands here. Setting Exchange_Native raises this event
            ' again, which then runs the Exchange_Native layout.
            Case Else
                MsgBox("This option is not currently supported. Use Exchange - Native", MsgBoxStyle.OkOnly, "torvolio Sync")
                ComboOutlookOrExchange.SelectedIndex = Transport_Options.Exchange_Native
        End Select

    End Sub


#End Region

#Region "Update Options"

#Region "Contacts"

    ''' <summary>
    ''' When the change is allowed and bolUseBannerSetting is on, the contact update date is reset
    ''' to d_ACT_BeginDate. During start-up the check uses whatever bolUserSettingSyncChanged
    ''' already held.
    ''' </summary>
    Private Sub chkContactsUpdateACTToOutlook_CheckedChanged(sender As Object, e As EventArgs) Handles chkContactsUpdateACTToOutlook.CheckedChanged
        If bolFirstTimeUp = False Then bolUserSettingSyncChanged = Check_If_User_Can_Modify_Settings()

        If bolUserSettingSyncChanged = True Then
            If bolUseBannerSetting = True Then
                d_Intelligent_Contact_Update_Date.Value = d_ACT_BeginDate
            End If

        End If
    End Sub

#End Region

#Region "Calendar"

    ''' <summary>
    ''' Same rule as the contacts handler, applied to the calendar update date.
    ''' </summary>
    Private Sub chkCalendarUpdateOutlookFromACT_CheckedChanged(sender As Object, e As EventArgs) Handles chkCalendarUpdateOutlookFromACT.CheckedChanged
        If bolFirstTimeUp = False Then bolUserSettingSyncChanged = Check_If_User_Can_Modify_Settings()
        If bolUserSettingSyncChanged = True Then
            If bolUseBannerSetting = True Then
                d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
            End If
        End If
    End Sub

#End Region

#Region "Tasks"

    ''' <summary>
    ''' This tasks option resets d_Intelligent_Calendar_Update_Date, the same date control the
    ''' calendar option uses.
    ''' </summary>
    Private Sub chkTasksUpdateOutlookFromACT_CheckedChanged(sender As Object, e As EventArgs) Handles chkTasksUpdateOutlookFromACT.CheckedChanged
        If bolFirstTimeUp = False Then bolUserSettingSyncChanged = Check_If_User_Can_Modify_Settings()
        If bolUserSettingSyncChanged = True Then
            If bolUseBannerSetting = True Then
                d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
            End If

        End If
    End Sub

#End Region

#End Region

#Region "Database Settings Tab Combo Boxes"

    ''' <summary>
    ''' The three dominant-database combos only record a sync-settings change; none of them touches
    ''' the update dates.
    ''' </summary>
    Private Sub ComboContactDominantDB_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboContactDominantDB.SelectedIndexChanged
        If bolFirstTimeUp = False Then bolUserSettingSyncChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub ComboCalendarDominantDB_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboCalendarDominantDB.SelectedIndexChanged
        If bolFirstTimeUp = False Then bolUserSettingSyncChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub ComboTasksDominantDB_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboTasksDominantDB.SelectedIndexChanged
        If bolFirstTimeUp = False Then bolUserSettingSyncChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    ''' <summary>
    ''' Unlike the dominant-database combos, this one records the change in
    ''' bolDatabaseSettingsChanged.
    ''' </summary>
    Private Sub ComboOutlookPrivateFlagField_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboOutlookPrivateFlagField.SelectedIndexChanged
        If bolFirstTimeUp = False Then bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

#End Region

#End Region

#Region "Checkboxes"
    ''' <summary>
    ''' Same reset rule as the other task checkboxes: when the change is allowed and
    ''' bolUseBannerSetting is on, the calendar update date goes back to d_ACT_BeginDate.
    ''' </summary>
    Private Sub chkSyncTasksAddNewACTToOutlook_CheckedChanged(sender As Object, e As EventArgs) Handles chkSyncTasksAddNewACTToOutlook.CheckedChanged
        If bolFirstTimeUp = False Then bolUserSettingSyncChanged = Check_If_User_Can_Modify_Settings()
        If bolUserSettingSyncChanged = True Then
            If bolUseBannerSetting = True Then
                d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
            End If

        End If
    End Sub

    Private Sub chkSyncTasksUpdateFromOutlook_CheckedChanged(sender As Object, e As EventArgs) Handles chkSyncTasksUpdateFromOutlook.CheckedChanged
        If bolFirstTimeUp = False Then bolUserSettingSyncChanged = Check_If_User_Can_Modify_Settings()
        If bolUserSettingSyncChanged = True Then
            If bolUseBannerSetting = True Then
                d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
            End If

        End If
    End Sub

#End Region

#Region "Intelligent Updater"

    ''' <summary>
    ''' Resets the calendar update date and raises both flags without calling
    ''' Check_If_User_Can_Modify_Settings or checking bolUseBannerSetting.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        d_Intelligent_Calendar_Update_Date.Value = GlobalVariables.d_ACT_BeginDate
        bolUserSettingsChanged = True

        bolIntelligentUpdaterChanged = True
    End Sub

#End Region

#Region "Time Offset Menu Item"

    ''' <summary>
    ''' Prompts for a whole-hour offset, stores it in registry entry 101 and shows it in the menu
    ''' text. Example: "5" stores 5 and shows "Exchange: 5"; "13" is refused; "2.5" passes IsNumeric
    ''' and CInt rounds it half to even, giving 2.
    ''' </summary>
    Private Sub MenuItem130_Click(sender As Object, e As EventArgs) Handles MenuItem130.Click

        Dim strOffset As String
        ' InputBox returns an empty string on Cancel, which fails IsNumeric and shows the
        ' numeric-offset message.
        strOffset = InputBox("Enter the Exchange Time Offset: ", "Time offset between -12 and 12")
        If IsNumeric(strOffset) Then
            Dim slngOffset As Integer
            ' A number outside the Integer range makes CInt throw, and this handler has no Try
            ' block around it.
            slngOffset = CInt(strOffset)
            If slngOffset >= -12 And slngOffset <= 12 Then
                Set_Registry_Data(101, slngOffset)
                MenuItem130.Text = "Exchange: " & slngOffset
            Else
                MsgBox("Time Offset must be in the range between -12 and 12.", MsgBoxStyle.OkOnly, "torvolio Sync")
                Exit Sub
            End If
        Else
            MsgBox("Please enter a numeric time offset.", MsgBoxStyle.OkOnly, "torvolio Sync")
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Stores the offset in registry entry 102 with no range check, so any whole number that fits
    ''' an Integer is accepted, for example "-20" shows "Act!: -20".
    ''' </summary>
    Private Sub MenuItem131_Click(sender As Object, e As EventArgs) Handles MenuItem131.Click
        Dim strOffset As String
        strOffset = InputBox("Enter the Act! Time Offset: ", "Enter the Act! Time Offset")
        If IsNumeric(strOffset) Then
            Dim slngOffset As Integer
            slngOffset = CInt(strOffset)
            Set_Registry_Data(102, slngOffset)
            MenuItem131.Text = "Act!: " & slngOffset
        Else
            MsgBox("Please enter a numeric time offset.", MsgBoxStyle.OkOnly, "torvolio Sync")
            Exit Sub
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Every change after start-up raises both flags directly, without asking
    ''' Check_If_User_Can_Modify_Settings; the checkbox handlers and Button1 that set this date
    ''' therefore also mark it as changed here.
    ''' </summary>
    Private Sub d_Intelligent_Calendar_Update_Date_ValueChanged(sender As Object, e As EventArgs) Handles d_Intelligent_Calendar_Update_Date.ValueChanged
        If bolFirstTimeUp = False Then
            bolUserSettingSyncChanged = True
            bolIntelligentUpdaterChanged = True
        End If
    End Sub

#Region "Menu Items"

    ''' <summary>
    ''' A new dialog instance is created on each click and shown modally, so this handler waits
    ''' until it closes.
    ''' </summary>
    Private Sub MenuItem133_Click(sender As Object, e As EventArgs) Handles MenuItem133.Click

        Dim frmCountryFindReplace As New frmCountryCodeFindAndReplace
        frmCountryFindReplace.ShowDialog()
    End Sub

#Region "Activation Menu Items"

    ''' <summary>
    ''' Handles MenuLActivation3. The heading and user count are set on Our_License_Manager before
    ''' Web_Email_Registration is called on that same object; the add-user handlers below follow the
    ''' same order.
    ''' </summary>
    Private Sub MenuItem58_Click(sender As Object, e As EventArgs) Handles MenuLActivation3.Click
        Our_License_Manager.varSoftwareHeading = "torvolio Sync - 3 Users"
        Our_License_Manager.varNumUsers = 3
        Our_License_Manager.Web_Email_Registration()
    End Sub

#Region "Purchase"
    ''' <summary>
    ''' Purchase needs a database path first; an empty txtDatabase stops here before any page is
    ''' shown.
    ''' </summary>
    Private Sub MenuItem16_Click(sender As Object, e As EventArgs) Handles MenuItem16.Click
        If Len(txtDatabase.Text) = 0 Then
            MsgBox("You must first select a database before activating the software.", MsgBoxStyle.OkOnly, "torvolio Sync")
            Exit Sub
        End If

        Display_HTML_Page(Reseller_Pages.strReseller_Purchase_Page_1_Users, True)

    End Sub

#End Region

#End Region

#Region "Add Users"
    ''' <summary>
    ''' Sets up a 50-user addition and starts registration through the same call as activation.
    ''' </summary>
    Private Sub MenuItem23_Click(sender As Object, e As EventArgs) Handles MenuItem23.Click
        Our_License_Manager.varSoftwareHeading = "torvolio Sync - Add 50 Users"
        Our_License_Manager.varNumUsers = 50
        Our_License_Manager.Web_Email_Registration()

    End Sub

    ''' <summary>
    ''' Same steps as the 50-user handler with a count of 100.
    ''' </summary>
    Private Sub MenuItem24_Click_1(sender As Object, e As EventArgs) Handles MenuItem24.Click
        Our_License_Manager.varSoftwareHeading = "torvolio Sync - Add 100 Users"
        Our_License_Manager.varNumUsers = 100
        Our_License_Manager.Web_Email_Registration()

    End Sub

#End Region

#End Region

#Region "Test New Template"

    ''' <summary>
    ''' Prefills the prompt with the username in registry entry 110. InputBox also returns an empty
    ''' string on Cancel, so cancelling leads to the same clear prompt as erasing the name;
    ''' answering No keeps the stored name.
    ''' </summary>
    Private Sub MenuItem137_Click(sender As Object, e As EventArgs) Handles MenuItem137.Click
        'Set the username whose data is debugged.
        Dim strUsername As String
        strUsername = Get_Application_Registry_Data(110)
        strUsername = InputBox("Enter Username", "Enter Username to Debug", strUsername)
        If Len(strUsername) = 0 Then
            If MsgBox("This will clear the username and stop debugging of the user data. Do you want to clear?", MsgBoxStyle.YesNo, "torvolio Sync") = MsgBoxResult.Yes Then
                Set_Registry_Data(110, "")
            End If
        Else
            Set_Registry_Data(110, strUsername)
        End If
    End Sub

    ''' <summary>
    ''' Runs on the Select event, so the debug items are refreshed from registry entries 110, 111,
    ''' 112, 113, 119 and 114 each time MenuItem136 is selected. An empty entry means unchecked;
    ''' otherwise the stored string is converted to Boolean, so "True" gives a check mark.
    ''' </summary>
    Private Sub MenuItem136_Click(sender As Object, e As EventArgs) Handles MenuItem136.Select
        'Get the username.
        If Len(Get_Application_Registry_Data(110)) > 0 Then
            MenuItem137.Text = "Username: " & Get_Application_Registry_Data(110)
        Else
            MenuItem137.Text = "Username"
        End If
        If Len(Get_Application_Registry_Data(111)) = 0 Then
            MenuItem138.Checked = False
        Else
            MenuItem138.Checked = Get_Application_Registry_Data(111)
        End If
        If Len(Get_Application_Registry_Data(112)) = 0 Then
            MenuItem139.Checked = False
        Else
            MenuItem139.Checked = Get_Application_Registry_Data(112)
        End If
        If Len(Get_Application_Registry_Data(113)) = 0 Then
            MenuItem140.Checked = False
        Else
            MenuItem140.Checked = Get_Application_Registry_Data(113)
        End If
        If Len(Get_Application_Registry_Data(119)) = 0 Then
            MenuItem135.Checked = False
        Else
            MenuItem135.Checked = Get_Application_Registry_Data(119)
        End If
        'Act to Outlook Deletion Test
        If Len(Get_Application_Registry_Data(114)) = 0 Then
            MenuItem142.Checked = False
        Else
            MenuItem142.Checked = Get_Application_Registry_Data(114)
        End If

    End Sub

    ''' <summary>
    ''' Flips the check mark and writes the new state to entry 111, keeping the menu and the
    ''' registry in step; the toggles below follow the same pattern.
    ''' </summary>
    Private Sub MenuItem138_Click(sender As Object, e As EventArgs) Handles MenuItem138.Click

        If MenuItem138.Checked = True Then
            MenuItem138.Checked = False
            Set_Registry_Data(111, False)
        Else
            MenuItem138.Checked = True
            Set_Registry_Data(111, True)
        End If
    End Sub

    ''' <summary>
    ''' Toggles the check mark and writes the new state to registry entry 112.
    ''' </summary>
    Private Sub MenuItem139_Click(sender As Object, e As EventArgs) Handles MenuItem139.Click
        If MenuItem139.Checked = True Then
            MenuItem139.Checked = False
            Set_Registry_Data(112, False)
        Else
            MenuItem139.Checked = True
            Set_Registry_Data(112, True)
        End If
    End Sub

    ''' <summary>
    ''' Stores the toggle in entry 113, the same entry the Select handler reads back for this item.
    ''' </summary>
    Private Sub MenuItem140_Click(sender As Object, e As EventArgs) Handles MenuItem140.Click
        'This attribute is intended for troubleshooting. It will stop synchronization after phone numbers have been placed in Act.
        If MenuItem140.Checked = True Then
            MenuItem140.Checked = False
            Set_Registry_Data(113, False)
        Else
            MenuItem140.Checked = True
            Set_Registry_Data(113, True)
        End If

    End Sub

    ''' <summary>
    ''' Stores the toggle in entry 114, which the Select handler reads back into MenuItem142.
    ''' </summary>
    Private Sub MenuItem142_Click(sender As Object, e As EventArgs) Handles MenuItem142.Click
        'This attribute is intended for troubleshooting. 
        'It will test when data is written from Act! to Outlook 
        'and a contact or organization is empty, the contact or organization will be deleted.
        If MenuItem142.Checked = True Then
            MenuItem142.Checked = False
            Set_Registry_Data(114, False)
        Else
            MenuItem142.Checked = True
            Set_Registry_Data(114, True)
        End If
    End Sub

    ''' <summary>
    ''' Stores the toggle in registry entry 79.
    ''' </summary>
    Private Sub MenuItem143_Click(sender As Object, e As EventArgs) Handles MenuItem143.Click
        If MenuItem143.Checked = True Then
            MenuItem143.Checked = False
            Set_Registry_Data(79, False)
        Else
            MenuItem143.Checked = True
            Set_Registry_Data(79, True)
        End If
    End Sub
#End Region

End Class
