' Handles the main form's menu commands, a few list-view click handlers and the conversion-type
' combo. The combo swaps which settings frame is visible, and for the calendar mashup type it also
' resets the sync checkboxes and fills the mashup user list. That list is backed by the
' CalendarMashupMainDB table. Display_Calendar_Mashup_Users reads the rows for the current
' txtA2OID value, creating and seeding the table through Add_Users_TO_New_Calendar_Mashup when the
' open fails or finds no rows, and Update_Calendar_Mashup_For_User writes each list item back by
' the ID packed into its Tag. Most handlers use On Error GoTo with a ResumeLine label, so a
' failure shows a message box and still reaches the cleanup code.
Option Strict Off
Option Explicit On

Imports Act.Framework

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set by ListSalesFields_ItemClick and used by popupClearOutlookEntry_Click, which blanks
    ''' subitem index 3, so the remembered row needs at least four subitems by then.
    ''' </summary>
    Public Current_Field_To_Convert As System.Windows.Forms.ListViewItem
    Public Current_User As System.Windows.Forms.ListViewItem
	''' <summary>
	''' Remembers the frame shown for the current conversion type so the next combo change can hide
	''' it first; it is Nothing until the first change.
	''' </summary>
	Dim Current_Conversion_Frame As System.Windows.Forms.GroupBox

	''' <summary>
	''' GetProcessesByName takes the name without ".exe" and returns an empty array when nothing
	''' matches, so UBound is -1 and no warning shows. The two checks are independent, so both
	''' warnings can appear; nothing is stopped.
	''' </summary>
	Public Sub Check_For_Act_Processes_Running()
		Dim theProcesses() As Process
		theProcesses = System.Diagnostics.Process.GetProcessesByName("Act.Outlook")
		If UBound(theProcesses) >= 0 Then
			MsgBox("WARNING: Act.Outlook.exe Process is running. Unwanted results may occur!")
		End If
		theProcesses = System.Diagnostics.Process.GetProcessesByName("Act.Integration")
		If UBound(theProcesses) >= 0 Then
			MsgBox("WARNING: Act.Integration.exe Process is running. Unwanted results may occur!")
		End If
	End Sub

	''' <summary>
	''' With Option Strict Off the Object arguments are converted to String at runtime before
	''' Replace runs.
	''' </summary>
	Public Function Change_Text_In_Text(ByVal strText As Object, ByVal SearchText As Object, ByVal ReplacementText As Object) As String
		Change_Text_In_Text = Replace(strText, SearchText, ReplacementText)
	End Function

	''' <summary>
	''' These item handlers only clear the selection so a click or check leaves no highlighted row;
	''' they carry no Handles clause.
	''' </summary>
	Private Sub ListEmailFields_ItemCheck(ByVal Item As System.Windows.Forms.ListViewItem)
		Item.Selected = False
	End Sub

	Private Sub ListEmailFields_ItemClick(ByVal Item As System.Windows.Forms.ListViewItem)
		Item.Selected = False
	End Sub

	Private Sub ListSalesFields_ItemCheck(ByVal Item As System.Windows.Forms.ListViewItem)
		Item.Selected = False
	End Sub

	''' <summary>
	''' Besides deselecting, keeps the clicked row as the target for popupClearOutlookEntry_Click.
	''' </summary>
	Private Sub ListSalesFields_ItemClick(ByVal Item As System.Windows.Forms.ListViewItem)
		Item.Selected = False
		Current_Field_To_Convert = Item
	End Sub

	''' <summary>
	''' Each Popup handler forwards to its Click handler, so opening the menu item acts like
	''' clicking it.
	''' </summary>
	Public Sub mnuAboutACT2OPro_Popup(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuAboutACT2OPro.Popup
        mnuAboutACT2OPro_Click(eventSender, eventArgs)
    End Sub

    Public Sub mnuAboutACT2OPro_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuAboutACT2OPro.Click
        Dim New_About_Box As New frmAbout()

        frmAbout.ShowDialog()
    End Sub

    Public Sub mnuExit_Popup(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuExit.Popup
        mnuExit_Click(eventSender, eventArgs)
    End Sub

    ''' <summary>
    ''' Me.Close is followed by End, which stops the whole application; the ResumeLine exit is
    ''' reached only when Close raises an error.
    ''' </summary>
    Public Sub mnuExit_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuExit.Click
        On Error GoTo ErrorHandler

        Me.Close()
        End
ResumeLine:
        Exit Sub
ErrorHandler:
        MsgBox("Error on Exit. Error: " & Err.Description, MsgBoxStyle.OkOnly, "torvolio Sync")
        ' Resume clears the error and leaves the sub, so the application keeps running after a
        ' failed close.
        Resume ResumeLine
    End Sub

    Public Sub mnuLicenseActivation_Popup(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        mnuLicenseActivation_Click(eventSender, eventArgs)
    End Sub

    Public Sub mnuLicenseActivation_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs)

    End Sub

    Public Sub mnuManualLicenseActivation_Popup(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        mnuManualLicenseActivation_Click(eventSender, eventArgs)
    End Sub

    Public Sub mnuManualLicenseActivation_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs)

    End Sub

    Public Sub mnuOnlineHelp_Popup(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuOnlineHelp.Popup
        mnuOnlineHelp_Click(eventSender, eventArgs)
    End Sub

    Public Sub mnuOnlineHelp_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuOnlineHelp.Click
        Display_HTML_Page("http://www.syveVel.example/torvolio-Sync-Help/", True)

    End Sub

    Public Sub mnuPurchase_Popup(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuPurchase.Popup
        mnuPurchase_Click(eventSender, eventArgs)
    End Sub

    Public Sub mnuPurchase_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuPurchase.Click

        ' A database path must be present in txtDatabase; an empty box shows a message and the
        ' purchase page is not opened.
        If Len(txtDatabase.Text) = 0 Then
            MsgBox("You must first select a database before activating the software.", MsgBoxStyle.OkOnly, "torvolio Sync")
            Exit Sub
        End If


        Display_HTML_Page(Reseller_Pages.strReseller_Purchase_Page_1_Users, True)

    End Sub

    Public Sub mnuSuggestImprovements_Popup(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        mnuSuggestImprovements_Click(eventSender, eventArgs)
    End Sub

    Public Sub mnuSuggestImprovements_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        Dim strEncodedProductURL As String

        strEncodedProductURL = Replace("http://www.syveVel.example/product-suggest-torvolio-synchronizer.htm?product=" & System.Reflection.Assembly.GetExecutingAssembly.GetName.Name & "&" & "version=" & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion, " ", "%20")
        Display_HTML_Page(strEncodedProductURL, True)

    End Sub

    Public Sub popupClearOutlookEntry_Popup(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles popupClearOutlookEntry.Popup
        popupClearOutlookEntry_Click(eventSender, eventArgs)
    End Sub

    Public Sub popupClearOutlookEntry_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles popupClearOutlookEntry.Click

        ' Guarded because no sales field may have been clicked yet; clears the fourth column
        ' (index 3) of the remembered row.
        If Current_Field_To_Convert IsNot Nothing Then
            Current_Field_To_Convert.SubItems(3).Text = ""
        End If

    End Sub

    Private Sub Purchase_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        ' Opens the same page as mnuPurchase_Click but with spaces encoded and without the
        ' database check.
        Display_HTML_Page(Replace(Reseller_Pages.strReseller_Purchase_Page_1_Users, " ", "%20"), True)

    End Sub

    ''' <summary>
    ''' Busy-waits nseconds while DoEvents keeps the form painting, so other event handlers can run
    ''' during the wait. Timer counts seconds since midnight; e.g. 2 seconds from 100.0 loops until
    ''' Timer reaches 102.0.
    ''' </summary>
    Public Sub pause_time(ByRef nseconds As Object)
        Dim time_now As Object
        time_now = Microsoft.VisualBasic.Timer
        Do While Microsoft.VisualBasic.Timer < time_now + nseconds
            System.Windows.Forms.Application.DoEvents()
        Loop
    End Sub

    Private Sub MenuItem17_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim New_User_To_Get_AddUsers = New frmAddUserToList
        New_User_To_Get_AddUsers.ShowDialog()
    End Sub

    Private Sub ComboConversionType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboConversionType.SelectedIndexChanged
        Dim conversion_rs As New ADODB.Recordset

        On Error GoTo ErrorHandler

        ' Hide the previous frame first; on the first change there is none.
        If Current_Conversion_Frame IsNot Nothing Then
            Current_Conversion_Frame.Visible = False
        End If

        ' After startup, bolUserSettingsChanged follows Check_If_User_Can_Modify_Settings and
        ' later decides whether the intelligent update dates are reset.
        If bolFirstTimeUp = False Then
            If Check_If_User_Can_Modify_Settings() = False Then
                bolUserSettingsChanged = False
            Else
                bolUserSettingsChanged = True
            End If
        End If

        ' Both checkboxes are re-enabled on every change; only the Case Else branch disables them
        ' again.
        chkMatchACTRecordManagerField.Enabled = True
        chkIncludePrivate.Enabled = True

        ' Each index picks one frame; PrivateCalendarFolderSync and Process_Only_Email share
        ' frameOnlyPrivateContacts and differ only in the label texts.
        Select Case ComboConversionType.SelectedIndex
            Case ContactFilterType.ConvertAllContacts 'All - Calendar and contact
                Current_Conversion_Frame = frameConvertAll
            Case ContactFilterType.ConvertCalendarOnly 'Calendar converts all calendar events, contact calendar converts contact calendar events
                Current_Conversion_Frame = frameConvertCalendar
                StatusBar1.Panels(1).Text = ""
            Case ContactFilterType.ConvertGroupsOnly 'Group Convert
                Current_Conversion_Frame = frameGroupConvert
                StatusBar1.Panels(1).Text = ""
            Case ContactFilterType.ConvertOnlyCalendarAndTodos 'Activities as Notes
                Current_Conversion_Frame = frameActivitesNote
                StatusBar1.Panels(1).Text = ""
            Case ContactFilterType.PrivateCalendarFolderSync 'Private Calendar Items
                Current_Conversion_Frame = frameOnlyPrivateContacts
                lblPrivateCalendarHeading.Text = "Private Calendar Only"
                lblPrivateCalendarExplanation.Text = "Only items marked private will be synchronized."
            Case ContactFilterType.Process_Only_Email 'Emails only
                Current_Conversion_Frame = frameOnlyPrivateContacts
                lblPrivateCalendarHeading.Text = "Only Integrate Emails"
                lblPrivateCalendarExplanation.Text = "Only Emails will be integrated for this user."
            Case ContactFilterType.Calendar_Export_Mashup 'Calendar Mashup
                Current_Conversion_Frame = frameCalendarMashup
                'Open list of users calendar mashup
                Display_Calendar_Mashup_Users()

                'Clear Outlook folder information
                If bolFirstTimeUp Then
                    ' Exit Select still falls through to showing the chosen frame after End
                    ' Select.
                    Exit Select
                End If
                ' Clearing the stored folder name, EntryID and StoreID forces the user to pick the
                ' calendar folder again, as the message below says.
                Me.txtAppointments_Folder.Text = ""
                Me.txtAppointment_EntryID.Text = ""
                Me.txtAppointment_StoreID.Text = ""
                Me.chkAddNewOutlookToACT.Checked = False

                'Default some fields for this type of conversion
                Me.chkContactsAddNewACTToOutlook.Checked = False
                Me.chkContactsUpdateACTToOutlook.Checked = False
                Me.ChkUpdateACTContactsFromOutlook.Checked = False
                Me.chkRemoveOutlookWhenDelInACT.Checked = False
                Me.chkRemoveACTWhenDelInOutlook.Checked = False

                Me.chkActivitiesOutlookAddToACT.Checked = False
                Me.chkCalendarCreateContactIfNotFound.Checked = False
                Me.chkActivitiesAddNewACTToOutlook.Checked = True
                Me.chkCalendarUpdateOutlookFromACT.Checked = True
                Me.chkUpdateACTActivitiesFromOutlook.Checked = False
                Me.chkActivitiesOutlookRemoveWhenDelInACT.Checked = True
                Me.chkActivitiesRemoveInACTWhenDelInOutlook.Checked = False

                'Tasks
                Me.chkSyncTasksAddNewOutlooktoACT.Checked = False
                Me.chkTasksCreateNewContactIfUnmatched.Checked = False
                Me.chkSyncTasksAddNewACTToOutlook.Checked = False
                Me.chkTasksUpdateOutlookFromACT.Checked = False
                Me.chkSyncTasksUpdateFromOutlook.Checked = False
                Me.chkSyncTasksRemoveOutlookWhenRemInACT.Checked = False
                Me.chkSyncTasksRemoveFromACTWhenRemInOutlook.Checked = False

                MsgBox("Your Calendar Folders has been cleared. You must re-select your calendar folder.")

            ' Also covers SelectedIndex -1, so every path assigns Current_Conversion_Frame before
            ' it is shown.
            Case Else
                Current_Conversion_Frame = frameNoContactsWillBeConverted

                chkMatchACTRecordManagerField.Enabled = False
                chkIncludePrivate.Enabled = False

        End Select

        Current_Conversion_Frame.Visible = True
        Current_Conversion_Frame.BringToFront()
        ' If any of the three change flags is set, both intelligent update dates go back to
        ' d_ACT_BeginDate.
        If (bolUserSettingsChanged Or bolUserSettingSyncChanged Or bolUserSettingBodyTextChanged) Then
            d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
            d_Intelligent_Contact_Update_Date.Value = d_ACT_BeginDate
        End If

ResumeLine:
        Exit Sub
ErrorHandler:
        MsgBox("Error on Combo Conversion Type Changed. Error: " & Err.Description, MsgBoxStyle.OkOnly, "torvolio Sync")

        Resume ResumeLine
    End Sub

    Private Sub Display_Calendar_Mashup_Users()
        Dim User_List_rs As New ADODB.Recordset
        Dim Current_List_Item As ListViewItem


        On Error GoTo ErrorHandler

        ' Open_Records returning 1 is treated as success. On failure the table is created, seeded
        ' and queried again without checking the second result. Val turns txtA2OID "12" into 12
        ' for the WHERE clause; non-numeric text gives 0.
        If Open_Records("SELECT * FROM CalendarMashupMainDB Where ((USER_ID) = " & Val(txtA2OID.Text) & ")", ADODB.CursorLocationEnum.adUseClient, "Display Calendar Mashup.", User_List_rs) <> 1 Then
            'open again
            Create_Index_Tablename("CalendarMashupMainDB", IndexTableType.iCalendarMashup)
            Add_Users_TO_New_Calendar_Mashup()
            Open_Records("SELECT * FROM CalendarMashupMainDB Where ((USER_ID) = " & Val(txtA2OID.Text) & ")", ADODB.CursorLocationEnum.adUseClient, "Display Calendar Mashup.3 ", User_List_rs)
        Else
            'Add missing users
            If User_List_rs.RecordCount = 0 Then
                Close_Records(User_List_rs)
                Add_Users_TO_New_Calendar_Mashup()
                User_List_rs = New ADODB.Recordset
                Open_Records("SELECT * FROM CalendarMashupMainDB Where ((USER_ID) = " & Val(txtA2OID.Text) & ")", ADODB.CursorLocationEnum.adUseClient, "Display Calendar Mashup.", User_List_rs)
            End If
        End If
        If Not User_List_rs.BOF Then User_List_rs.MoveFirst()
        Me.ListCalendarMashup.Items.Clear()
        Do While Not User_List_rs.EOF
            ' Column layout: text is the username, subitem 1 status, 2 category, 3 multi-user "Y"
            ' or blank; Update_Calendar_Mashup_For_User reads indexes 2 and 3.
            Current_List_Item = ListCalendarMashup.Items.Add(Trim(Check_For_DBNull_String_No_Value(User_List_rs.Fields("ACT_Username"))))
            ' Tag packs the row keys with "-:::-" delimiters, e.g. ID 7 gives
            ' "-:::-7-:::-<ACT_Item_ID>-:::-"; the update passes piece 1 of it to
            ' Get_Item_From_Coded_String as the row ID.
            Current_List_Item.Tag = "-:::-" & User_List_rs.Fields("ID").Value & "-:::-" & User_List_rs.Fields("ACT_Item_ID").Value & "-:::-"
            ' Any status other than Enabled, unknown values included, is shown as inactive.
            Select Case User_List_rs.Fields("iACT_Active").Value
                Case Users.Status.Enabled
                    Current_List_Item.SubItems.Add("Active")
                Case Users.Status.Disabled
                    Current_List_Item.SubItems.Add("Innactive")
                Case Else
                    Current_List_Item.SubItems.Add("Innactive")     'Reason unknow
            End Select

            Current_List_Item.SubItems.Add(Trim(Check_For_DBNull_String_No_Value(User_List_rs.Fields("User_Category"))))
            ' Needed so the category cell can keep its own back color instead of the row's style.
            Current_List_Item.UseItemStyleForSubItems = False
            ' User_Color holds a ToArgb integer; newly seeded rows store Transparent.
            Current_List_Item.SubItems(2).BackColor = System.Drawing.Color.FromArgb(User_List_rs.Fields("User_Color").Value)

            If User_List_rs.Fields("bolEnabled").Value = True Then
                Current_List_Item.Checked = True
            Else
                Current_List_Item.Checked = False
            End If

            If User_List_rs.Fields("bolMultiUserEnabled").Value = True Then
                Current_List_Item.SubItems.Add("Y")
            Else
                Current_List_Item.SubItems.Add("")
            End If

            User_List_rs.MoveNext()
        Loop

        ' Items are sorted by username text after loading.
        ListCalendarMashup.Sorting = Windows.Forms.SortOrder.Ascending
        ListCalendarMashup.Sort()

        Refresh_Categories_List(False)

ResumeLine:
        ' Runs on both success and error paths, so the recordset is closed and Logout_From_ACTFM
        ' is called even when seeding failed.
        Close_Records(User_List_rs)
        Logout_From_ACTFM()

        Exit Sub
ErrorHandler:

        MsgBox("Error on listing Calendar Mashup Users. Error: " & Err.Description)
        Resume ResumeLine
    End Sub

    Private Sub Add_Users_TO_New_Calendar_Mashup()
        Dim Current_User As Act.Framework.Users.User
        Dim Mashup_User_rs As New ADODB.Recordset

        On Error GoTo ErrorHandler

        ' Opens the whole table by name so new rows can be appended.
        If Open_Records("CalendarMashupMainDB", ADODB.CursorLocationEnum.adUseClient, "Display Calendar Mashup 2.", Mashup_User_rs) <> 1 Then
            MsgBox("Error on opening Calendar Mashup database. Error: " & Err.Description)
            Exit Sub
        End If

        On Error GoTo ErrorHandler
        ' Logs in with the user, password and database from frmMainInterface; a failed login jumps
        ' to cleanup without adding rows.
        If Not actLOGIN.ACT_Login_With_Username_And_Password(frmMainInterface.Current_User.Text, frmMainInterface.txtUsernameLogin.Text, frmMainInterface.txtACTUserPassword.Text, frmMainInterface.txtDatabase.Text, True).bolLoginSuccess Then GoTo ResumeLine

        ' One row per non-deleted user, added disabled, uncategorized and transparent, tied to the
        ' current txtA2OID value.
        For Each Current_User In ACTFM.Users.Users
            With Current_User
                If .Status = Users.Status.Deleted Then Continue For

                Mashup_User_rs.AddNew()
                Mashup_User_rs.Fields("USER_ID").Value = Me.txtA2OID.Text
                Mashup_User_rs.Fields("bolEnabled").Value = False
                Mashup_User_rs.Fields("ACT_Item_ID").Value = .ID.ToString
                ' The raw status is stored so the list can later show active or inactive.
                Mashup_User_rs.Fields("iACT_Active").Value = .Status       'This will let you know if active, inactive, ect...
                Mashup_User_rs.Fields("ACT_Username").Value = Trim(.UserLogOn.ToString)
                Mashup_User_rs.Fields("ACT_Displayname").Value = Trim(.DisplayName.ToString)
                Mashup_User_rs.Fields("User_Category").Value = ""
                Mashup_User_rs.Fields("User_Color").Value = System.Drawing.Color.Transparent.ToArgb
                ' Each row is saved immediately after its fields are set.
                Mashup_User_rs.Update()
                If Not Mashup_User_rs.EOF Then Mashup_User_rs.Move(0)
            End With
        Next

ResumeLine:
        Close_Records(Mashup_User_rs)

        Exit Sub
ErrorHandler:

        MsgBox("Error on Add Users To New Calendar Mashup. Error: " & Err.Description)
        Resume ResumeLine
    End Sub

    Private Sub Update_Calendar_Mashup_For_User(ByVal strUserID As String)
        Dim Current_Calendar_Mashup_Users_rs As New ADODB.Recordset
        On Error GoTo ErrorHandler
        Dim Current_List_Item As ListViewItem

        'Get list of ACT users and add to list and update
        If Open_Records("CalendarMashupMainDB", ADODB.CursorLocationEnum.adUseClient, "Update Calendar Mashup for User.", Current_Calendar_Mashup_Users_rs) <> 1 Then Exit Sub
        If Not Current_Calendar_Mashup_Users_rs.BOF Then Current_Calendar_Mashup_Users_rs.MoveFirst()

        For Each Current_List_Item In ListCalendarMashup.Items
            ' Rewind before each Find, since Find searches forward from the current row.
            If Not Current_Calendar_Mashup_Users_rs.BOF Then Current_Calendar_Mashup_Users_rs.MoveFirst()
            ' Tag ID 7 gives the criterion "ID= 7"; with no match the recordset sits at EOF and
            ' that item is skipped.
            Current_Calendar_Mashup_Users_rs.Find("ID= " & Get_Item_From_Coded_String(Current_List_Item.Tag, 1))
            If Current_Calendar_Mashup_Users_rs.EOF Then Continue For
            Current_Calendar_Mashup_Users_rs.Fields("bolEnabled").Value = Current_List_Item.Checked
            Current_Calendar_Mashup_Users_rs.Fields("User_Category").Value = Current_List_Item.SubItems(2).Text
            Current_Calendar_Mashup_Users_rs.Fields("User_Color").Value = Current_List_Item.SubItems(2).BackColor.ToArgb
            ' The multi-user column's "Y" or blank text is written back as True or False.
            If Current_List_Item.SubItems(3).Text = "Y" Then
                Current_Calendar_Mashup_Users_rs.Fields("bolMultiUserEnabled").Value = True
            Else
                Current_Calendar_Mashup_Users_rs.Fields("bolMultiUserEnabled").Value = False
            End If
            ' Each matched row is saved before moving to the next list item.
            Current_Calendar_Mashup_Users_rs.Update()
            If Not Current_Calendar_Mashup_Users_rs.EOF Then Current_Calendar_Mashup_Users_rs.Move(0)
        Next

ResumeLine:
        Close_Records(Current_Calendar_Mashup_Users_rs)

        Exit Sub
ErrorHandler:

        MsgBox("Error on Update Calendar Mashup Users. Error: " & Err.Description)
        Resume ResumeLine
    End Sub

End Class
