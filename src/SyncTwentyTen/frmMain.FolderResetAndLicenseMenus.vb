' Resets a user's calendar, task or contact folder mapping in the Users table, and handles the
' form's license, login-test and settings events. Reset_Folder_To_Empty_By_ID reads the user's row
' through ADODB and counts how many rows share the folder entry ID. It then blanks the row's
' folder fields, and passes the saved database name to Delete_All_Records_In_Recordset only when
' no other row holds that ID. The license menu handlers do one of three things: open a reseller
' purchase page, call Activate_The_License with a tier's fixed arguments, or set a heading and
' user count on Our_License_Manager before calling Web_Email_Registration. Settings handlers share
' the form flags bolFirstTimeUp and bolUserSettingsChanged, and check edits through
' Check_If_User_Can_Modify_Settings.
Imports Sync_Twenty_Ten.Database_Access_Routines
Imports Common_Threading
Imports Sync_Twenty_Ten.GlobalVariables
Imports Act.Framework
Imports Act.Framework.Contacts


Partial Friend Class frmMain
  Inherits System.Windows.Forms.Form

#Region "Global Variables For This Form Program Name: frmMain - Code Section: Global"


#End Region

#Region "General Subs / Functions (Alphabetically) Program Name: frmMain  - Code Section: General"


  ''' <summary>
  ''' Clears one user's folder mapping for calendar (0), tasks (1) or contacts (2), then deletes the
  ''' mirrored records only if no other user row maps the same folder. Any other iFolderToReset leaves
  ''' every field name empty.
  ''' </summary>
  Private Sub Reset_Folder_To_Empty_By_ID(ByVal strUserID As String, ByVal iFolderToReset As Integer)
    '############################################################################################
    'ACTIVITY MEANING -
    '0. SET CALENDAR VALUES TO EMPTY
    '1. SET TASKS VALUES TO EMPTY
    '2. SET CONTACTS VALUES TO EMPTY
    Dim strFolderNameField As String = ""
    Dim strFolderEntryIDField As String = ""
    Dim strFolderStoreIDField As String = ""
    Dim strDatabase_Field As String = ""
    Dim strDatabase_Shared_Field As String = ""
    ' From here on, any runtime error jumps to ErrorHandler, which reports strStepReached and
    ' resumes at the cleanup label so the recordset is still closed.
    On Error GoTo ErrorHandler
    ' Nothing is reset without a valid license; the form flag bolValidLicense is only read here,
    ' not rechecked.
    If bolValidLicense = False Then
      MsgBox("License has expired. Returning to main menu...", , "torvolio Sync")
      Exit Sub
    End If


    ' Picks the Users column names for the chosen folder type. All three cases leave
    ' strDatabase_Shared_Field empty, so the shared-field reads and deletes further down do not
    ' run for any of them.
    Select Case iFolderToReset

      Case 0
        strFolderNameField = "Calendar_Folder_Name"
        strFolderEntryIDField = "Calendar_Folder_EntryID"
        strFolderStoreIDField = "Calendar_Folder_StoreID"
        strDatabase_Field = "User_Activities_Database"
        strDatabase_Shared_Field = ""

      Case 1
        strFolderNameField = "Todo_Folder_Name"
        strFolderEntryIDField = "Todo_Folder_EntryID"
        strFolderStoreIDField = "Todo_Folder_StoreID"
        strDatabase_Field = "User_Tasks_Database"
        strDatabase_Shared_Field = ""
      Case 2
        strFolderNameField = "Contact_Folder_Name"
        strFolderEntryIDField = "Contact_Folder_EntryID"
        strFolderStoreIDField = "Contact_Folder_StoreID"
        strDatabase_Field = "User_Contacts_Database"
        strDatabase_Shared_Field = ""
    End Select


    'REMOVE THE ENTRY IN THE USERS -
    Dim strStepReached As String = "ractiv 1"
    ' The error message shows strStepReached, so a failure can be traced to its step.
    strStepReached = "ractiv 2"
    Dim rsRecordset As New ADODB.Recordset
    Dim strResetDatabase As String
    Dim strCurrentSharedFlag As String
    ' Opens the whole Users table with a server-side cursor, so Find, field edits and Update work
    ' on the live rows.
    Open_Records("Users", ADODB.CursorLocationEnum.adUseServer, "Reset Folder To Empty: 2", rsRecordset)
    strStepReached = "ractiv 3"


    ' Find searches forward from the current row, so the cursor is moved to the first row before
    ' it. BOF is only true here for an empty table.
    If rsRecordset.BOF = False Then rsRecordset.MoveFirst()

    'DELETE ALL OF THIS IN THE HIERARCHICAL TABLES - CALENDAR, TASKS, & CONTACTS...
    rsRecordset.Find("ID = " & strUserID)


    ' strUserID goes into the Find criteria unquoted, so it must be a bare ID value. EOF here
    ' means no such user, and nothing is changed.
    If rsRecordset.EOF = True Then
      'NOTHING TO DELETE...
      Close_Records(rsRecordset)
      Exit Sub
    End If

    Dim strID_To_Remove As String
    strStepReached = "ractiv 6"
    ' The entry ID is read before any field is blanked, because it is the key used below to count
    ' other users mapped to the same folder.
    strID_To_Remove = Check_For_Null(rsRecordset.Fields(strFolderEntryIDField))
    'IF THE TABLE IS CONTACT, LOOK AT OTHER PARTS TO RESET FOR A DATABASE... IF ONE,
    'CHECK OTHER SIDE FOR SHARED AS WELL...
    Dim strOtherSide As String = ""
    ' For contacts only, remembers the contacts database name so that a user sharing it can have
    ' its shared flag cleared. A null becomes empty, which skips that step.
    If strFolderNameField = "Contact_Folder_Name" Then
      If IsDBNull(rsRecordset.Fields(strDatabase_Field).Value) = False Then
        strOtherSide = rsRecordset.Fields(strDatabase_Field).Value
      Else
        strOtherSide = ""
      End If
    End If

    ' With no stored entry ID there is nothing to count or delete. The row's name, store ID and
    ' database fields are still blanked and saved, so it ends in a fully empty state.
    If Len(strID_To_Remove) = 0 Then
      'THIS ONE ALREADY HAS NO ENTRY - IGNORE IT AND IT MOVE FORWARD WITHOUT TOUCHING IT.
      rsRecordset.Fields(strFolderNameField).Value = ""
      rsRecordset.Fields(strFolderEntryIDField).Value = ""
      rsRecordset.Fields(strFolderStoreIDField).Value = ""
      rsRecordset.Fields(strDatabase_Field).Value = ""
      If strFolderNameField = "Contact_Folder_Name" Then
        rsRecordset.Fields("User_Contacts_Database_Shared").Value = False
        ' Hides and disables the shared-info box for contacts; DoEvents lets the form repaint
        ' before the database work continues.
        txtContactFolderSharedInfo.Visible = False
        txtContactFolderSharedInfo.Enabled = False
        Application.DoEvents()


      End If
      rsRecordset.Update()
      rsRecordset.Requery()


    Else
      strStepReached = "ractiv 5"
      'We need to see if another user has this database - if that is so, turn off their shared flag...
      Dim strFind As String
      ' When a contacts database is named, every Users row pointing at it is fetched. Quotes
      ' inside the name are doubled so the SQL string literal stays intact, e.g. ab"c becomes
      ' "ab""c".
      If strFolderNameField = "Contact_Folder_Name" And Len(strOtherSide) > 0 Then
        rsRecordset.Close()
        rsRecordset = New ADODB.Recordset
        strFind = "Select * from Users where (([User_Contacts_Database]) = " & Chr(34) & Replace(strOtherSide, Chr(34), Chr(34) & Chr(34)) & Chr(34) & ")"
        Open_Records(strFind, ADODB.CursorLocationEnum.adUseServer, "Resets Activities Folder to Empty-4", rsRecordset)
        ' Both shared flags are turned off only for an exact pair of rows, this user and one
        ' partner. With one row, or three or more, no flag changes.
        If rsRecordset.RecordCount = 2 Then
          'This is good - we need to turn off the shared flag for this user.
          rsRecordset.Fields("User_Contacts_Database_Shared").Value = False
          rsRecordset.Update()
          rsRecordset.MoveNext()
          rsRecordset.Fields("User_Contacts_Database_Shared").Value = False
          rsRecordset.Update()
          rsRecordset.Requery()
        End If
        rsRecordset.Close()
        rsRecordset = New ADODB.Recordset
        ' Reopens the full Users table, because the counting loop and the second Find below need
        ' every row, not just the filtered query.
        Open_Records("Users", ADODB.CursorLocationEnum.adUseServer, "Reset Folder To Empty: 2-1", rsRecordset)
      End If

      'We need to see if somebody else is using this database. If somebody else is using it, we can't delete all of the
      'activities...

      'GET BACK IN THE BEGINNING OF THE RECORDS RECORDSET - WE ALREADY FOUND WITH THE OTHER ID THE ENTRY ID...
      Dim lngTotalUsersWithThisDatabase As Integer = 0
      strStepReached = "ractiv 8"
      ' Counts rows whose entry ID equals the one being removed. The user's own row still holds
      ' it, so a count of 1 means nobody else maps that folder. For example, two users with the
      ' same entry ID give 2, and their records are kept.
      If rsRecordset.BOF = False Then rsRecordset.MoveFirst()
      Do While rsRecordset.EOF = False
        ' Null entry IDs are skipped without a comparison; the MoveNext in each branch keeps the
        ' loop advancing.
        If IsDBNull(rsRecordset.Fields(strFolderEntryIDField).Value) = True Then
          strStepReached = "ractiv 9"
          rsRecordset.MoveNext()
        Else
          strStepReached = "ractiv 10"
          If rsRecordset.Fields(strFolderEntryIDField).Value = strID_To_Remove And rsRecordset.EOF = False Then
            'Don't count the EOF... that is not a match - only a non match
            lngTotalUsersWithThisDatabase = lngTotalUsersWithThisDatabase + 1
          End If
          strStepReached = "ractiv 11"
          rsRecordset.MoveNext()
          strStepReached = "ractiv 12"
        End If
      Loop

      strStepReached = "ractiv 13"
      ' The cursor is rewound and the user found again, since the counting loop left it at EOF and
      ' the reopen above may have replaced the recordset.
      If rsRecordset.BOF = False Then rsRecordset.MoveFirst()

      'DELETE ALL OF THIS IN THE HIERARCHICAL TABLES - CALENDAR, TASKS, & CONTACTS...
      rsRecordset.Find("ID = " & strUserID)

      ' If the user row is gone by now, the reset is abandoned and only the cleanup at
      ' Ignore_The_Rest runs.
      If rsRecordset.EOF = True Then
        'NOTHING TO DELETE...
        GoTo Ignore_The_Rest
      End If

      Dim strCurrentDatabase As String
      strStepReached = "ractiv 16"
      ' The database name is copied before the field is blanked below, because it is the name
      ' passed for deletion once the update is saved.
      strCurrentDatabase = Check_For_DBNull_String_With_Value(rsRecordset.Fields(strDatabase_Field).Value)
      If Len(strCurrentDatabase) = 0 Then
        strResetDatabase = ""
      Else
        strResetDatabase = rsRecordset.Fields(strDatabase_Field).Value
      End If
      strStepReached = "ractiv 17"
      If Len(strDatabase_Shared_Field) > 0 Then
        strCurrentSharedFlag = rsRecordset.Fields(strDatabase_Shared_Field).Value
      Else
        strCurrentSharedFlag = ""
      End If

      strStepReached = "ractiv 18"
      ' Blanks the four mapping fields. For contacts, the shared flag is also turned off and the
      ' shared-info box hidden, as in the empty-entry branch.
      rsRecordset.Fields(strFolderNameField).Value = ""
      rsRecordset.Fields(strFolderEntryIDField).Value = ""
      rsRecordset.Fields(strFolderStoreIDField).Value = ""
      rsRecordset.Fields(strDatabase_Field).Value = ""
      If strFolderNameField = "Contact_Folder_Name" Then
        rsRecordset.Fields("User_Contacts_Database_Shared").Value = False
        txtContactFolderSharedInfo.Visible = False
        txtContactFolderSharedInfo.Enabled = False
        Application.DoEvents()

      End If
      strStepReached = "ractiv 19"
      If Len(strDatabase_Shared_Field) > 0 Then
        rsRecordset.Fields(strDatabase_Shared_Field).Value = ""
      End If


      strStepReached = "ractiv 20"
      ' The row is saved before any records are deleted, so the mapping is already cleared if the
      ' delete fails and the error handler takes over.
      rsRecordset.Update()
      rsRecordset.Requery()
      strStepReached = "ractiv 21"
      ' Deletion runs only when this user was the sole holder of the entry ID. With a shared
      ' folder, only this user's mapping is cleared.
      If lngTotalUsersWithThisDatabase = 1 Then
        'KILLS OFF ALL ACTIVITIES AND RELATED ACTIVITIES FOR AN USER...

        strStepReached = "ractiv 22"
        ' An empty saved database name means there is nothing to delete.
        If Len(strResetDatabase) > 0 Then Delete_All_Records_In_Recordset(strResetDatabase)
        strStepReached = "ractiv 23"
        If Len(strCurrentSharedFlag) > 0 Then Delete_All_Records_In_Recordset(strCurrentSharedFlag)
        strStepReached = "ractiv 24"


      End If


    End If


Ignore_The_Rest:
    strStepReached = "ractiv 25"
    ' Reached on the normal path and after any error: closes the recordset and resets the contact
    ' folder label colour.
    Close_Records(rsRecordset)
    strStepReached = "ractiv 26"
    lblContactFolder.BackColor = Color.Empty
    Exit Sub
    '###########################################
ErrorHandler:
    ' strStepReached is appended straight after "Error" with no space, e.g. "Errorractiv 8".
    ' Resume then continues at the cleanup label.
    MsgBox("Error" & strStepReached & " on Reset_Folder_To_Empty. Error: " & Err.Description, , "torvolio Sync")


    Resume Ignore_The_Rest


    '################################################


  End Sub
  ''' <summary>
  ''' Outside startup, a change asks Check_If_User_Can_Modify_Settings and stores the answer. When
  ''' settings count as changed, the calendar update date is set back to d_ACT_BeginDate.
  ''' </summary>
  Private Sub chkAddOwner_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAddOwner.CheckedChanged

    If bolFirstTimeUp = False Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    If bolUserSettingsChanged = True Then
      d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
    End If


  End Sub



  ''' <summary>
  ''' Opens the reseller purchase page for the 25-user tier; the other purchase-page handlers here
  ''' differ only in the page constant.
  ''' </summary>
  Private Sub MenuItem24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    'Page 25 Users
    Display_HTML_Page(Reseller_Pages.strReseller_Purchase_Page_25_Users, True)
  End Sub

  Private Sub MenuItem23_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
    'Page 10 Users
    Display_HTML_Page(Reseller_Pages.strReseller_Purchase_Page_10_Users, True)
  End Sub

  Private Sub MenuItem31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    'Page 5 Users
    Display_HTML_Page(Reseller_Pages.strReseller_Purchase_Page_5_Users, True)
  End Sub

  Private Sub MenuItem32_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    'Page 10 Users
    Display_HTML_Page(Reseller_Pages.strReseller_Purchase_Page_10_Users, True)
  End Sub

  ''' <summary>
  ''' Unlocks the 25-user tier by passing its fixed activation arguments and label to
  ''' Activate_The_License. MenuItem28 passes the same arguments with the label "Add 25 Users".
  ''' </summary>
  Private Sub MenuItem36_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuUnlock25.Click
    'Page 25 Users
    Activate_The_License(3817, _
                         "YOUR_LICENSE_KEY_25_A", _
                         "YOUR_LICENSE_KEY_25_B", _
                         "YOUR_LICENSE_KEY_25_C", _
                         307, _
                         25, _
                         "25-User Server", _
                         "")

  End Sub

  Private Sub MenuItem33_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    'Page 25 Users
    Display_HTML_Page(Reseller_Pages.strReseller_Purchase_Page_25_Users, True)
  End Sub

  ''' <summary>
  ''' Unlocks the 5-user tier with its own fixed arguments through Activate_The_License.
  ''' </summary>
  Private Sub MenuItem34_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuUnlock5.Click
    'Page 5 Users
    Activate_The_License(3816, _
                         "YOUR_LICENSE_KEY_5_A", _
                         "YOUR_LICENSE_KEY_5_B", _
                         "YOUR_LICENSE_KEY_5_C", _
                         277, _
                         5, _
                         "5-User Server", _
                         "")

  End Sub

  ''' <summary>
  ''' MenuItem27 passes the same arguments with an "Add 10 Users" label, so both menu entries
  ''' activate the same tier.
  ''' </summary>
  Private Sub MenuItem35_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuUnlock10.Click
    'Page 10 Users
    Activate_The_License(3813, _
                        "YOUR_LICENSE_KEY_10_A", _
                        "YOUR_LICENSE_KEY_10_B", _
                        "YOUR_LICENSE_KEY_10_C", _
                        181, _
                        10, _
                        "10-User Server", _
                        "")

  End Sub

  Private Sub MenuItem27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem27.Click
    'Add 10 users
    Activate_The_License(3813, _
                        "YOUR_LICENSE_KEY_10_A", _
                        "YOUR_LICENSE_KEY_10_B", _
                        "YOUR_LICENSE_KEY_10_C", _
                        181, _
                        10, _
                        "Add 10 Users", _
                        "")

  End Sub

  Private Sub MenuItem28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem28.Click
    'Page 25 Users
    Activate_The_License(3817, _
                         "YOUR_LICENSE_KEY_25_A", _
                         "YOUR_LICENSE_KEY_25_B", _
                         "YOUR_LICENSE_KEY_25_C", _
                         307, _
                         25, _
                         "Add 25 Users", _
                         "")

  End Sub

  ''' <summary>
  ''' Each registration handler sets the heading and user count on Our_License_Manager first, then
  ''' calls Web_Email_Registration. The add-on handlers below differ only in their heading text.
  ''' </summary>
  Private Sub MenuItem37_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuLActivation5.Click
    'Page 5 Licenses
    Our_License_Manager.varSoftwareHeading = "torvolio Sync - 5 Users"
    Our_License_Manager.varNumUsers = 5
    Our_License_Manager.Web_Email_Registration()


  End Sub

  Private Sub MenuItem38_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuLActivation10.Click
    'Page 10 Licenses
    Our_License_Manager.varSoftwareHeading = "torvolio Sync - 10 Users"
    Our_License_Manager.varNumUsers = 10
    Our_License_Manager.Web_Email_Registration()

  End Sub

  Private Sub MenuItem39_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuLActivation25.Click
    'Page 25 Licenses
    Our_License_Manager.varSoftwareHeading = "torvolio Sync - 25 Users"
    Our_License_Manager.varNumUsers = 25
    Our_License_Manager.Web_Email_Registration()
  End Sub

  ''' <summary>
  ''' Uses the same user count as the 10-user registration; only the heading marks it as an add-on.
  ''' </summary>
  Private Sub MenuItem29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem29.Click
    'Add-On 10 users
    Our_License_Manager.varSoftwareHeading = "torvolio Sync - Add 10 Users"
    Our_License_Manager.varNumUsers = 10
    Our_License_Manager.Web_Email_Registration()
  End Sub

  Private Sub MenuItem42_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem42.Click
    'Add-On 5 users
    Our_License_Manager.varSoftwareHeading = "torvolio Sync - Add 5 Users"
    Our_License_Manager.varNumUsers = 5
    Our_License_Manager.Web_Email_Registration()

  End Sub
  Private Sub MenuItem30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem30.Click
    'Add-On 25 users
    Our_License_Manager.varSoftwareHeading = "torvolio Sync - Add 25 Users"
    Our_License_Manager.varNumUsers = 25
    Our_License_Manager.Web_Email_Registration()
  End Sub


  Private Sub MenuItem46_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    'Page 1 Users
    Display_HTML_Page(Reseller_Pages.strReseller_Purchase_Page_1_Users, True)
  End Sub

  ''' <summary>
  ''' Opens the field retrieval dialog modally, and only when the user may change settings.
  ''' </summary>
  Private Sub RetrieveProperty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RetrieveProperty.Click
    If Check_If_User_Can_Modify_Settings() = False Then
      Exit Sub
    End If
    Dim ConditionDialog As New frmRetrieveUserFields
    ConditionDialog.ShowDialog()
  End Sub

  ''' <summary>
  ''' Shows the highlighted field's text and its Tag, which the message labels as the Act! ID.
  ''' </summary>
  Private Sub ListFieldsToConvert_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListFieldsToConvert.DoubleClick
    If Current_Field_To_Convert IsNot Nothing Then
      MsgBox("Field: " & Current_Field_To_Convert.Text & vbCrLf & "Act! ID: " & Current_Field_To_Convert.Tag & vbCrLf, , "torvolio Sync")
    End If
  End Sub

  Private Sub ListFieldsToConvert_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListFieldsToConvert.MouseClick

  End Sub

  ''' <summary>
  ''' Restores the previously highlighted item to black on white, then highlights the first selected
  ''' item. When the selection becomes empty, the old item loses its highlight but
  ''' Current_Field_To_Convert still refers to it, so a double-click still reports it.
  ''' </summary>
  Private Sub ListFieldsToConvert_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListFieldsToConvert.SelectedIndexChanged
    On Error GoTo Error_Handler
    If Current_Field_To_Convert IsNot Nothing Then
      Current_Field_To_Convert.ForeColor = Color.Black
      Current_Field_To_Convert.BackColor = Color.White
    End If
    If ListFieldsToConvert.SelectedItems.Count > 0 Then
      Current_Field_To_Convert = ListFieldsToConvert.SelectedItems.Item(0)
      Current_Field_To_Convert.ForeColor = Color.White
      Current_Field_To_Convert.BackColor = Color.Blue
    End If
Error_Handler_Exit:
    On Error GoTo 0
    Exit Sub

' Errors here are dropped without a message.
Error_Handler:

    Resume Error_Handler_Exit


  End Sub

  Private Sub RetrieveProperty_ControlAdded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles RetrieveProperty.ControlAdded

  End Sub
  Private Sub txtContactFolder_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                                                Handles txtContactFolder.TextChanged


  End Sub

  ''' <summary>
  ''' After startup, each password edit asks Check_If_User_Can_Modify_Settings and stores the answer
  ''' in bolUserSettingsChanged; the username box does the same.
  ''' </summary>
  Private Sub txtACTPassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtACTUserPassword.TextChanged
    If bolFirstTimeUp = False Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()

  End Sub

  ''' <summary>
  ''' Tries a login with the entered credentials for the first selected user in ListUsers. With no
  ''' selection, Item(0) throws and the handler shows the failure message.
  ''' </summary>
  Private Sub TestLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TestLogin.Click
    On Error GoTo Error_Handler
    Dim strUsername As String = txtUsernameLogin.Text
    Dim strPassword As String = txtACTUserPassword.Text
    Dim strDatabase As String = txtDatabase.Text


    ' The status lines and contact count below appear only when DB_Level.iDB_Login_And_Database is
    ' set.
    If DB_Level.iDB_Login_And_Database = True Then PCRM_Status_Handling_Module("Test Login 1", True, 0)



    If DB_Level.iDB_Login_And_Database = True Then MsgBox("Begin with Login")

    Dim newLogin As Login_Record
    newLogin = ACT_Login_With_Username_And_Password(ListUsers.SelectedItems.Item(0).Text, strUsername, strPassword, strDatabase, True)

    If DB_Level.iDB_Login_And_Database = True Then PCRM_Status_Handling_Module("Test Login 2", True, 0)

    If DB_Level.iDB_Login_And_Database = True Then
      Dim ContactList As Act.Framework.Contacts.ContactList
      ContactList = ACTFM.Contacts.GetContacts(Nothing)
      PCRM_Status_Handling_Module("Total Act! Contacts: " & CStr(ContactList.Count), True, 0)
    End If

    ' When no earlier error occurs, the session is closed before the login result is read.
    Logout_From_ACTFM()

    If newLogin.bolLoginSuccess = True Then

      If DB_Level.iDB_Login_And_Database = True Then PCRM_Status_Handling_Module("Test Login 3", True, 0)
      MsgBox("Login succeeded!")
      ' On a reported password change, the new username and password are copied into the form only
      ' if settings may be modified; otherwise the handler exits and the old text stays.
      If newLogin.bolLoginPasswordChanged = True Then
        If DB_Level.iDB_Login_And_Database = True Then PCRM_Status_Handling_Module("Test Login 4", True, 0)
        If Check_If_User_Can_Modify_Settings() = False Then
          Exit Sub
        End If
        txtUsernameLogin.Text = newLogin.strUsername
        txtACTUserPassword.Text = newLogin.strPassword

        If DB_Level.iDB_Login_And_Database = True Then PCRM_Status_Handling_Module("Test Login 5", True, 0)
        If txtCurrentUserID.Text.Length = 0 Then bolUserSettingsChanged = True
        bolUserSettingsChanged = True
      End If


      If DB_Level.iDB_Login_And_Database = True Then PCRM_Status_Handling_Module("Test Login 6", True, 0)

      If DB_Level.iDB_Login_And_Database = True Then PCRM_Status_Handling_Module("Test Login 7", True, 0)
      ' Any successful login marks settings as changed, whether or not the password changed.
      bolUserSettingsChanged = True
    Else
      MsgBox("Login Failed!")
    End If


Error_Handler_Exit:
    On Error GoTo 0
    Exit Sub

Error_Handler:

    MsgBox("Failed on login test. Error: " & Err.Description, MsgBoxStyle.OkOnly, "torvolio Sync")
    Resume Error_Handler_Exit

  End Sub

  Private Sub Label5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

  End Sub


  Private Sub TabPage8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPage8.Click

  End Sub
  ''' <summary>
  ''' Each change runs Check_If_Database_Can_Be_Updated, and its result is not read here; the tag
  ''' and attachment-list handlers do the same.
  ''' </summary>
  Private Sub chkIgnoreRecordsWithAttachments_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Dim bolSuccess As Boolean
    Call Check_If_Database_Can_Be_Updated()
  End Sub
  '############################################################################################


  '############################################################################################
  Private Sub txtUsernameLogin_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUsernameLogin.TextChanged
    If bolFirstTimeUp = False Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()

  End Sub
  Private Sub chkTagOutlookItem_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Dim bolSuccess As Boolean
    Call Check_If_Database_Can_Be_Updated()

  End Sub
  Private Sub MenuItem17_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem17.Click


  End Sub

  Private Sub ListNewOutlookFields_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListNewOutlookFields.SelectedIndexChanged


  End Sub
  Private Sub txtIgnoreAttachmentList_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Dim bolSuccess As Boolean
    Call Check_If_Database_Can_Be_Updated()
  End Sub


#End Region

End Class
