' Connects the program to an Act! database through the Act.Framework object ACTFM and prepares the
' field, history and activity data that frmMainInterface shows.
' ACT_Login_With_Username_And_Password is the routine the others call when ACTFM is missing or
' logged off; it closes any earlier session, can retry once through a password dialog, and reports
' back through a Login_Record. The setup routines then fill the form's lists from the ADODB tables
' Field_Match, Outlook_Fields, HistoryFilter2 and Contact_Fields_List, tagging list items with
' '-:::-' delimited strings that later routines parse. Depending on the routine, errors go to a
' message box, to one shown only when bolBackgroundVerbose is set, or are swallowed. Option Strict
' Off lets the Object parameters and the implicit conversions between recordset values and list
' text compile as written.
Option Strict Off
Option Explicit On


''' <summary>
''' Members are module-level and so shared across the program. The routines below also rely on
''' globals declared elsewhere, chiefly ACTFM, ACT_Admin_Username and ACT_Admin_Password, and on the
''' controls of frmMainInterface.
''' </summary>
Module actLOGIN
    Public bOK As Boolean
    Public nCurrentTable As Short
    Public dbName As String
    Public bAlreadyLoggedIn As Boolean

    ''' <summary>
    ''' Returns a Login_Record whose bolLoginSuccess is True only when ACTFM reports IsLoggedOn
    ''' after a LogOn call. bolLoginPasswordChanged turns True once the retry dialog opens, and
    ''' callers use it to copy strUsername and strPassword back into their settings. Those two
    ''' fields and strACTID are filled only on success. When bolPromptForPassword is False, a failed
    ''' LogOn returns at once with no dialog. strACT_User_Display_Name is used only as text in that
    ''' dialog.
    ''' </summary>
    Public Function ACT_Login_With_Username_And_Password(strACT_User_Display_Name As String, strACT_Username As String, strACT_Password As String, strACT_Database_Name As String, bolPromptForPassword As Boolean) As Login_Record
        Dim strErrorMessage As String
        Dim validateform As New frmValidateUser
        Dim myLoginRecord As Login_Record

        myLoginRecord = New Login_Record

        ' DB_Level.iDB_Login_And_Database gates the numbered trace messages. Each number marks one
        ' step, so a log shows how far the login got before it stopped.
        If (DB_Level.iDB_Login_And_Database) Then PCRM_Status_Handling_Module("DBG30010: " & "ACT_Login_With_Username_And_Password", True, 0)
        frmMainInterface.StatusBarPanel1.Text = "Closing Act!"
        ' Whatever session ACTFM held is closed and cleared before a new ActFramework object is
        ' created below.
        Close_And_Clear_ACT_Database_Object()
        If (DB_Level.iDB_Login_And_Database) Then PCRM_Status_Handling_Module("DBG30011: " & "ACT_Login_With_Username_And_Password", True, 0)

        myLoginRecord.bolLoginSuccess = False

        If (DB_Level.iDB_Login_And_Database) Then PCRM_Status_Handling_Module("DBG30012: " & "ACT_Login_With_Username_And_Password", True, 0)

        ' The result is assigned this early so that every Exit Function further down hands back
        ' this record, whose bolLoginSuccess is already False.
        ACT_Login_With_Username_And_Password = myLoginRecord

        If (DB_Level.iDB_Login_And_Database) Then PCRM_Status_Handling_Module("DBG30013: " & "ACT_Login_With_Username_And_Password", True, 0)
        ' A missing database file returns a failed record without a message box and before any
        ' framework object is created.
        If My.Computer.FileSystem.FileExists(strACT_Database_Name) = False Then
            'Can't get to the database! Inform the user
            ACT_Login_With_Username_And_Password.bolLoginPasswordChanged = False
            ACT_Login_With_Username_And_Password.bolLoginSuccess = False
            Exit Function
        End If

        If (DB_Level.iDB_Login_And_Database) Then PCRM_Status_Handling_Module("DBG30014: " & "ACT_Login_With_Username_And_Password", True, 0)
        frmMainInterface.StatusBarPanel1.Text = "Starting Act! Framework"
        ' A failure while constructing the framework is reported to the user as a version
        ' mismatch, with steps for changing the selected version, and the login ends as failed.
        Try
            ACTFM = New Act.Framework.ActFramework
        Catch ex As System.Exception
            MsgBox("The incorrect Act! version and build number is selected in torvolio Sync. You must do the following: " & vbCrLf &
                "      1. Go to Tools->Advanced->Tools->Change The Act! Version" & vbCrLf &
                "      2. Select the correct build number for your current Act! installation. " & vbCrLf &
                "         The build number can be found in the Act! Help->About Screen" & vbCrLf &
                "      3. Restart torvolio Sync. You should now have the correct version of Act! setup for torvolio Sync." & vbCrLf &
                vbCrLf &
                "If this error persists, contact support at http://www.syvevel.example.")

            Err.Clear()
            ACT_Login_With_Username_And_Password.bolLoginSuccess = False
            Exit Function
        End Try
        If (DB_Level.iDB_Login_And_Database) Then PCRM_Status_Handling_Module("DBG30015: " & "ACT_Login_With_Username_And_Password", True, 0)
        ' Null credentials are turned into empty strings, so LogOn always receives strings. An
        ' empty password is passed through unchanged.
        If IsNothing(strACT_Username) = True Then strACT_Username = ""
        If IsNothing(strACT_Password) = True Then strACT_Password = ""

        If (DB_Level.iDB_Login_And_Database) Then PCRM_Status_Handling_Module("DBG30016: " & "ACT_Login_With_Username_And_Password", True, 0)
        ' Covers the case where construction returned without an exception but ACTFM was still
        ' left unset.
        If IsNothing(ACTFM) Then
            'ACTFM object wasn't set up correctly
            Err.Clear()
            MsgBox("Error creating the Act! Database Interface." & vbCrLf & "Contact syveVel.com Support.")
            ACT_Login_With_Username_And_Password.bolLoginSuccess = False
            Exit Function
        End If

        strErrorMessage = "300005"
        If (DB_Level.iDB_Login_And_Database) Then PCRM_Status_Handling_Module("DBG30017: " & "ACT_Login_With_Username_And_Password", True, 0)
        frmMainInterface.StatusBarPanel1.Text = "Logging in to Act!"
        Try
            If (DB_Level.iDB_Login_And_Database) Then PCRM_Status_Handling_Module("DBG30018: " & "ACT_Login_With_Username_And_Password", True, 0)
            ' This is the first attempt, made with the caller's credentials. Any exception moves
            ' to the retry path below.
            ACTFM.LogOn(strACT_Database_Name, strACT_Username, strACT_Password)

        Catch ex As System.Exception
            If (DB_Level.iDB_Login_And_Database) Then PCRM_Status_Handling_Module("DBG30019: " & "ACT_Login_With_Username_And_Password", True, 0)
            'Bad password or something's changed (Act! doesn't lock it out even 
            'after a few tries (like it should—user settings security should come into play here)

            If bolPromptForPassword = False Then
                ACT_Login_With_Username_And_Password.bolLoginSuccess = False
                Exit Function
            End If


            Err.Clear()
            ' The dialog is filled with the password, the database path, its file name and the
            ' display name. The username box is left as the new form made it. After ShowDialog
            ' returns, the username and password boxes are read back whichever way the dialog was
            ' closed, and that text is used for the retry.
            validateform = New frmValidateUser
            validateform.txtPassword.Text = strACT_Password
            validateform.lblMessage.Text = "Failed to login to database!" & vbCrLf & ". Please re-enter the Username and Password."
            validateform.txtACTDatabasePath.Text = strACT_Database_Name
            validateform.txtACTDatabaseName.Text = System.IO.Path.GetFileName(strACT_Database_Name)
            validateform.txtACTUser.Text = strACT_User_Display_Name
            ' This is set before the dialog appears, so it stays True even when the retry fails.
            ' Callers therefore check bolLoginSuccess before acting on it.
            ACT_Login_With_Username_And_Password.bolLoginPasswordChanged = True
            validateform.ShowDialog()
            strACT_Username = validateform.txtUsername.Text
            strACT_Password = validateform.txtPassword.Text
            Try

                If (DB_Level.iDB_Login_And_Database) Then PCRM_Status_Handling_Module("DBG30019-A: " & "ACT_Login_With_Username_And_Password", True, 0)

                ' Only one retry is made. A second failure shows a message, clears the status bar
                ' and returns the failed record.
                ACTFM.LogOn(strACT_Database_Name, strACT_Username, strACT_Password)
                frmMainInterface.StatusBarPanel1.Text = ""
                ACT_Login_With_Username_And_Password.bolLoginPasswordChanged = True

            Catch ex2 As System.Exception
                If (DB_Level.iDB_Login_And_Database) Then PCRM_Status_Handling_Module("DBG30020: " & "ACT_Login_With_Username_And_Password", True, 0)
                ACT_Login_With_Username_And_Password.bolLoginSuccess = False
                MsgBox("Failed to login to Act! Database!")
                frmMainInterface.StatusBarPanel1.Text = ""
                Exit Function
            End Try

        End Try
        If (DB_Level.iDB_Login_And_Database) Then PCRM_Status_Handling_Module("DBG30021: " & "ACT_Login_With_Username_And_Password", True, 0)
        frmMainInterface.StatusBarPanel1.Text = ""

        ' Both the first-attempt path and the retry path arrive here. Success is judged by
        ' IsLoggedOn, not merely by LogOn returning without an exception.
        If ACTFM.IsLoggedOn = True Then
            If (DB_Level.iDB_Login_And_Database) Then PCRM_Status_Handling_Module("DBG30021-a: " & "ACT_Login_With_Username_And_Password", True, 0)
            ACT_Login_With_Username_And_Password.bolLoginSuccess = True
            ACT_Login_With_Username_And_Password.strUsername = strACT_Username
            ACT_Login_With_Username_And_Password.strPassword = strACT_Password
            ' strACTID holds the logged-on user's ID as a string, the same form
            ' Is_User_ID_A_User_In_Database compares against.
            ACT_Login_With_Username_And_Password.strACTID = ACTFM.CurrentUser.ID.ToString

        Else
            ACT_Login_With_Username_And_Password.bolLoginSuccess = False
        End If

        If (DB_Level.iDB_Login_And_Database) Then PCRM_Status_Handling_Module("DBG30022: " & "ACT_Login_With_Username_And_Password", True, 0)

    End Function

    ''' <summary>
    ''' Rebuilds the field-mapping lists for the database named on the form. It logs in with the
    ''' stored admin credentials when needed, refreshes the contact-field table from the open
    ''' database, and writes the default mappings into Field_Match. It then rebuilds
    ''' ListNewOutlookFields and sorts both lists. strErrorMessage records the stage reached, and
    ''' the single handler reports that stage along with the error text.
    ''' </summary>
    Public Sub Initialize_Database_Fields()
        'Search for field name
        Dim strFieldName As String

        Dim myContact As Act.Framework.Contacts.Contact

        Dim strErrorMessage As String

        On Error GoTo error_handler
        strErrorMessage = "300001"
        frmMainInterface.ListFieldsToConvert.Items.Clear()

        strErrorMessage = "300002"
        ' txtDatabase holds the database file path. It is passed to the login as the database name
        ' and must name an existing file, or the login fails silently.
        strFieldName = frmMainInterface.txtDatabase.Text

        If (DB_Level.iDB_Login_And_Database) Then PCRM_Status_Handling_Module("IDF 1000", True, 0)
        ' There are two login branches. With no framework object, the user may be prompted and any
        ' corrected credentials are saved. When the object exists but is logged off, the login is
        ' redone, but corrected credentials are not written back.
        If IsNothing(ACTFM) = True Then
            If (DB_Level.iDB_Login_And_Database) Then PCRM_Status_Handling_Module("IDF 1000-a", True, 0)
            Dim Logon As Login_Record
            'Log in to the contacts interface
            Logon = ACT_Login_With_Username_And_Password(ACT_Admin_Username, ACT_Admin_Username, ACT_Admin_Password, strFieldName, True)

            If Logon.bolLoginSuccess = False Then
                Exit Sub
            End If
            If (DB_Level.iDB_Login_And_Database) Then PCRM_Status_Handling_Module("IDF 1000-b", True, 0)
            ' When the user corrected the credentials in the dialog, they are copied to the form's
            ' admin boxes, the admin globals and the Database_Setting table, where the password is
            ' stored encrypted. bolDatabaseSettingsChanged is then raised on the form.
            If Logon.bolLoginPasswordChanged = True Then
                If (DB_Level.iDB_Login_And_Database) Then PCRM_Status_Handling_Module("IDF 1000-c", True, 0)
                frmMainInterface.txtAdminUsername.Text = Logon.strUsername
                frmMainInterface.txtAdminPassword.Text = Logon.strPassword
                ACT_Admin_Username = Logon.strUsername
                ACT_Admin_Password = Logon.strPassword

                Update_Main_Database_Username_And_Password(Logon.strUsername, Logon.strPassword)
                'This code creates the Database name field which doesn't exist when you first set this up via the interface.
                'Its more of a conversion piece of code that just executes on its own when encountered.
                frmMainInterface.bolDatabaseSettingsChanged = True
            End If
        Else
            'Check to see if logged in or not
            If ACTFM.IsLoggedOn = False Then
                Dim Logon As Login_Record
                'Log in to the contacts interface
                Logon = ACT_Login_With_Username_And_Password(ACT_Admin_Username, ACT_Admin_Username, ACT_Admin_Password, strFieldName, True)

                If Logon.bolLoginSuccess = False Then
                    Exit Sub
                End If
            End If
            'ACT database was already logged in to. Don't prompt the user for a username or password. 
        End If

        If (DB_Level.iDB_Login_And_Database) Then PCRM_Status_Handling_Module("IDF 1002", True, 0)
        ' This final check follows both branches and stops the routine before any Act! data call
        ' if there is no logged-on session.
        If IsNothing(ACTFM) = True Or ACTFM.IsLoggedOn = False Then
            Exit Sub
        End If

        On Error GoTo error_handler
        strErrorMessage = "300010"
        If (DB_Level.iDB_Login_And_Database) Then PCRM_Status_Handling_Module("IDF 1003", True, 0)


        If (DB_Level.iDB_Login_And_Database) Then PCRM_Status_Handling_Module("IDF 1003-a1", True, 0)

        myContact = ACTFM.Contacts.GetMyRecord()

        'Load the Contact_Fields_List table
        If (DB_Level.iDB_Login_And_Database) Then PCRM_Status_Handling_Module("IDF 1006", True, 0)
        ' These table steps run only after the session check above. The contact-field table is
        ' refreshed before the default mappings are written into Field_Match.
        Refresh_Contact_Fields_DB_On_An_Open_ACTFM()

        ''Load the Field_Match file
        Set_Field_Matches_To_Default()

        If (DB_Level.iDB_Login_And_Database) Then PCRM_Status_Handling_Module("IDF 1004", True, 0)

        strErrorMessage = "300030"


        Initialize_Outlook_Fields()

        Dim strOutlookContactItemType As String
        strOutlookContactItemType = Get_Application_Registry_Data(7)


        strErrorMessage = "300032"

        strErrorMessage = "300033"

        ' Sorting is applied only after every item has been added, so built-in and user-defined
        ' fields end up mixed in alphabetical order rather than in the order they were added.
        frmMainInterface.ListFieldsToConvert.Sorting = System.Windows.Forms.SortOrder.Ascending
        frmMainInterface.ListFieldsToConvert.Sort()

        frmMainInterface.ListNewOutlookFields.Sorting = System.Windows.Forms.SortOrder.Ascending
        frmMainInterface.ListNewOutlookFields.Sort()


        Exit Sub
error_handler:
        MsgBox("Error: " & strErrorMessage & " on Setup ACT Field List. Error: " & Err.Description)
    End Sub

    ''' <summary>
    ''' Rebuilds the same lists for a database already set up, without logging in. The mapping list
    ''' comes from the stored Field_Match rows rather than from the live database. Before that, the
    ''' field counter, the Fields_To_Convert array and the address combo boxes are reset so their
    ''' entries from a previous load are not kept.
    ''' </summary>
    Public Sub Initialize_Database_Fields_For_Existing_Database()
        'We need to find out if the user is a first time user (meaning the user list doesn't exist in the MAIN database) or an existing user
        'Search for field name
        Dim strFieldName As String

        Dim strErrorMessage As String

        On Error GoTo error_handler
        strErrorMessage = "300001"
        frmMainInterface.ListFieldsToConvert.Items.Clear()

        strErrorMessage = "300002"
        strFieldName = frmMainInterface.txtDatabase.Text

        strErrorMessage = "300010"

        ' ReDim without Preserve discards every element and leaves a single empty slot at index 0,
        ' matching the zero count set just above.
        iNumber_Of_Fields = 0
        ReDim Fields_To_Convert(0)

        ''Initialize the combo boxes
        frmMainInterface.ComboBusinessAddress1.Items.Clear()
        frmMainInterface.ComboBusinessAddress2.Items.Clear()
        frmMainInterface.ComboBusinessAddress3.Items.Clear()
        frmMainInterface.ComboBusinessAddressCity.Items.Clear()
        frmMainInterface.ComboBusinessAddressCountry.Items.Clear()
        frmMainInterface.ComboBusinessAddressPostalCode.Items.Clear()
        frmMainInterface.ComboBusinessAddressState.Items.Clear()

        frmMainInterface.ComboHomeAddress1.Items.Clear()
        frmMainInterface.ComboHomeAddress2.Items.Clear()
        frmMainInterface.ComboHomeAddress3.Items.Clear()
        frmMainInterface.ComboHomeAddressCity.Items.Clear()
        frmMainInterface.ComboHomeAddressCountry.Items.Clear()
        frmMainInterface.ComboHomeAddressPostalCode.Items.Clear()
        frmMainInterface.ComboHomeAddressState.Items.Clear()

        frmMainInterface.ComboOtherAddress1.Items.Clear()
        frmMainInterface.ComboOtherAddress2.Items.Clear()
        frmMainInterface.ComboOtherAddress3.Items.Clear()
        frmMainInterface.ComboOtherAddressCountry.Items.Clear()
        frmMainInterface.ComboOtherCity.Items.Clear()
        frmMainInterface.ComboOtherPostalCode.Items.Clear()
        frmMainInterface.ComboOtherState.Items.Clear()


        'List the Activities the user has defined on the interface
        If (DB_Level.iDB_Login_And_Database) Then PCRM_Status_Handling_Module("IDF 1003", True, 0)
        ' Activities are listed first. List_Stored_Field_Descriptors then refills
        ' ListFieldsToConvert from Field_Match; if that table is empty, it posts a status message
        ' and leaves the list empty, since the list was cleared above.
        List_Activities_List_On_Interface()


        If (DB_Level.iDB_Login_And_Database) Then PCRM_Status_Handling_Module("IDF 1003-a1-1", True, 0)
        List_Stored_Field_Descriptors()

        If (DB_Level.iDB_Login_And_Database) Then PCRM_Status_Handling_Module("IDF 1004", True, 0)

        strErrorMessage = "300030"

        Initialize_Outlook_Fields()

        Dim strOutlookContactItemType As String
        strOutlookContactItemType = Get_Application_Registry_Data(7)

        strErrorMessage = "300032"

        strErrorMessage = "300033"

        frmMainInterface.ListFieldsToConvert.Sorting = System.Windows.Forms.SortOrder.Ascending
        frmMainInterface.ListFieldsToConvert.Sort()

        frmMainInterface.ListNewOutlookFields.Sorting = System.Windows.Forms.SortOrder.Ascending
        frmMainInterface.ListNewOutlookFields.Sort()


        Exit Sub
error_handler:
        MsgBox("Error: " & strErrorMessage & " on Setup ACT Field List. Error: " & Err.Description)
    End Sub

    ''' <summary>
    ''' Rebuilds ListNewOutlookFields from a fixed sequence of built-in contact field names, then
    ''' appends the user-defined names stored in Outlook_Fields. Each built-in entry goes through
    ''' Add_Outlook_Field with bolUser False, so it gets the '-:::-0-:::-' tag and a type letter.
    ''' Clearing the list first means a repeated call rebuilds the list instead of appending
    ''' duplicates. This routine has no handler of its own, but both routines it calls trap their
    ''' own errors.
    ''' </summary>
    Public Sub Initialize_Outlook_Fields()
        'This routine has been adjusted to just be one long stream of code. 
        'Using the outlook text controls you could setup an xml file and save that to 
        'the registry instead.

        Dim strOutlookFieldName As String
        Dim iFieldType As Integer
        Dim bolUser As Boolean

        frmMainInterface.ListNewOutlookFields.Items.Clear()
        ' Anniversary and Birthday are the only built-in entries given type code 5, so only they
        ' show 'd'. Every other built-in entry uses code 1 and shows 's'.
        strOutlookFieldName = "Anniversary"
        iFieldType = 5
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)


        strOutlookFieldName = "AssistantName"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "AssistantTelephoneNumber"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "Birthday"
        iFieldType = 5
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "BusinessAddressCity"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "BusinessAddressCountry"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "BusinessAddressPostalCode"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "BusinessAddressPostOfficeBox"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "BusinessAddressState"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "BusinessAddressStreet"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "BusinessFaxNumber"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "BusinessHomePage"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "BusinessTelephoneNumber"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "Business2TelephoneNumber"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "CallbackTelephoneNumber"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "CarTelephoneNumber"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "Categories"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "Children"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "Companies"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "CompanyMainTelephoneNumber"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "CompanyName"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "ComputerNetworkName"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "CustomerID"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "Department"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "Email1Address"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "Email1AddressType"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "Email2Address"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "Email2AddressType"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "Email3Address"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "Email3AddressType"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "FirstName"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "FTPSite"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "FullName"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "Gender"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "GovernmentIDNumber"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "Hobby"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "Home2TelephoneNumber"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "HomeAddressCity"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "HomeAddressCountry"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "HomeAddressPostalCode"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "HomeAddressPostOfficeBox"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "HomeAddressState"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "HomeAddressStreet"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "HomeFaxNumber"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "HomeTelephoneNumber"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "Importance"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "InternetFreeBusyAddress"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "ISDNNumber"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "IMAddress"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "JobTitle"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "Language"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "LastName"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "MailingAddressCity"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "MailingAddressCountry"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "MailingAddressPostalCode"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "MailingAddressPostOfficeBox"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "MailingAddressState"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "MailingAddressStreet"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "ManagerName"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "MiddleName"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "Mileage"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "MobileTelephoneNumber"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "NetMeetingAlias"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "NetMeetingServer"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "NickName"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "NoAging"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "OfficeLocation"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "OrganizationalIDNumber"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "OtherAddressCity"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "OtherAddressCountry"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "OtherAddressPostalCode"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "OtherAddressPostOfficeBox"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "OtherAddressState"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "OtherAddressStreet"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "OtherFaxNumber"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "OtherTelephoneNumber"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "PagerNumber"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "PersonalHomePage"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "PrimaryTelephoneNumber"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "Profession"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "RadioTelephoneNumber"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "ReferredBy"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "Sensitivity"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "Spouse"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "Subject"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "Suffix"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "TelexNumber"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "Title"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "TTYTDDTelephoneNumber"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "User1"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "User2"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "User3"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "User4"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        strOutlookFieldName = "WebPage"
        iFieldType = 1
        bolUser = False
        Add_Outlook_Field(strOutlookFieldName, iFieldType, bolUser)

        ' User-defined fields are appended last. That routine resets the user-field counter, and
        ' the last custom row it adds becomes the selected Current_Outlook_Item.
        Add_Outlook_Custom_Fields_To_Fields_List()
    End Sub

    ''' <summary>
    ''' Writes the corrected admin credentials into Database_Setting, storing the password as the
    ''' output of MyEncryptor.EncryptData rather than as entered. An empty table is left unchanged,
    ''' with no message. Any error shows a message and leaves through exit_handler.
    ''' </summary>
    Public Sub Update_Main_Database_Username_And_Password(strUsername As String, strPassword As String)
        rstDatabaseSettings = New ADODB.Recordset
        On Error GoTo error_handler

        Open_Records("Database_Setting", ADODB.CursorLocationEnum.adUseServer, "Update Database Settings", rstDatabaseSettings)
        With rstDatabaseSettings
            ' Only the row that is current after opening, the first, is changed. If the table
            ' holds several rows, the others keep their values.
            If .RecordCount > 0 Then
                .Fields("Username").Value = strUsername
                .Fields("Password").Value = MyEncryptor.EncryptData(strPassword)
                .Update()
                ' Requery reloads the set after the write, before Close_Records releases it.
                .Requery()
            End If
        End With
        Close_Records(rstDatabaseSettings)
exit_handler:
        Exit Sub
error_handler:
        MsgBox("Error on Update Main Database Username and Password. Error: " & Err.Description)
        Resume exit_handler
    End Sub

    ''' <summary>
    ''' Replaces the contents of HistoryFilter2 with the history types the open Act! database
    ''' defines. Each type is stored with its name and ID and with HistoryEnabled set True, so
    ''' earlier enabled or disabled choices in the table are lost. Login handling mirrors
    ''' Initialize_Database_Fields, except that corrected credentials are copied only to the form
    ''' and the globals, not written to Database_Setting.
    ''' </summary>
    Public Sub Initialize_History_Filter_Fields()
        Dim strFieldName As String
        Dim rstMyHistoryFilterFields As ADODB.Recordset
        Dim strErrorMessage As String
        Dim Logon As Login_Record
        Dim strHistoryTypes As Act.Framework.Histories.HistoryType()
        Dim intX As Integer

        rstMyHistoryFilterFields = New ADODB.Recordset

        'This part of the code is left over from the initial build.
        '2 Filters on Action and History types seemed redundant and error filled
        'instead of just using the history type. 
        On Error GoTo error_handler
        strErrorMessage = "300001"
        ''Initialize the combo boxes

        frmMainInterface.ListHistoryTypes.Items.Clear()

        strErrorMessage = "300002"
        strFieldName = frmMainInterface.txtDatabase.Text

        If IsNothing(ACTFM) = True Then

            'Log in to the contacts interface
            Logon = ACT_Login_With_Username_And_Password(ACT_Admin_Username, ACT_Admin_Username, ACT_Admin_Password, strFieldName, True)

            If Logon.bolLoginSuccess = False Then
                Exit Sub
            End If

            If Logon.bolLoginPasswordChanged = True Then
                frmMainInterface.txtAdminUsername.Text = Logon.strUsername
                frmMainInterface.txtAdminPassword.Text = Logon.strPassword
                ACT_Admin_Username = Logon.strUsername
                ACT_Admin_Password = Logon.strPassword
                'This code creates the Database name field which doesn't exist when you first set this up via the interface.
                'Its more of a conversion piece of code that just executes on its own when encountered.
                frmMainInterface.bolDatabaseSettingsChanged = True
            End If
        Else
            'Check to see if logged in or not
            If ACTFM.IsLoggedOn = False Then

                'Log in to the contacts interface
                Logon = ACT_Login_With_Username_And_Password(ACT_Admin_Username, ACT_Admin_Username, ACT_Admin_Password, strFieldName, True)

                If Logon.bolLoginSuccess = False Then
                    Exit Sub
                End If

            End If
        End If

        If IsNothing(ACTFM) = True Or ACTFM.IsLoggedOn = False Then
            Exit Sub
        End If

        On Error GoTo error_handler
        ' History types are fetched before the table is emptied. If the fetch fails, the handler
        ' is reached with the old rows still in place.
        strHistoryTypes = ACTFM.Histories.GetHistoryTypes()

        'Load the HistoryFilter2 table
        Open_Records("HistoryFilter2", ADODB.CursorLocationEnum.adUseServer, "Initialize History Filter Fields", rstMyHistoryFilterFields)
        With rstMyHistoryFilterFields
            If .RecordCount > 0 Then
                ' Rows are deleted from the last back toward the first, so each MovePrevious lands
                ' on a row not yet deleted. Example: with three rows, the third, second and first
                ' are deleted in turn, after which MovePrevious passes the start and BOF ends the
                ' loop.
                .MoveLast()
                While .BOF = False
                    .Delete(ADODB.AffectEnum.adAffectCurrent)
                    .MovePrevious()
                End While
            End If
        End With

        'Add the history types into the HistoryFilter2 table
        For intX = 0 To UBound(strHistoryTypes)
            With rstMyHistoryFilterFields
                .AddNew()
                .Fields("HistoryName").Value = strHistoryTypes(intX).Name
                .Fields("HistoryTypeID").Value = strHistoryTypes(intX).HistoryTypeId
                .Fields("HistoryEnabled").Value = True
                .Update()
                .Requery()

            End With
        Next

        Close_Records(rstMyHistoryFilterFields)

        Exit Sub
error_handler:
        MsgBox("Error: " & strErrorMessage & " on Setup History Types. Error: " & Err.Description)
    End Sub

    ''' <summary>
    ''' Fills ListHistoryTypes from HistoryFilter2. Each item shows the history name, carries the
    ''' type ID in Tag, and is checked when HistoryEnabled is True. GlobalVariables.bolFirstTimeUp
    ''' is forced True while the list is filled, and its previous value is restored on both the
    ''' normal exit and the error exit.
    ''' </summary>
    Public Sub Display_History_Filters()
        Dim rstMyHistoryFilterFields As ADODB.Recordset
        Dim strErrorMessage As String
        Dim myListViewItem As System.Windows.Forms.ListViewItem

        rstMyHistoryFilterFields = New ADODB.Recordset
        On Error GoTo error_handler

        Dim bolFirstTimeUp As Boolean
        bolFirstTimeUp = GlobalVariables.bolFirstTimeUp
        GlobalVariables.bolFirstTimeUp = True

        Open_Records("Select * From HistoryFilter2", ADODB.CursorLocationEnum.adUseServer, "Display History Filter Fields-1", rstMyHistoryFilterFields)
        ' An empty first read is tried once more with the same query. If it is still empty, the
        ' list is just cleared and left empty.
        If rstMyHistoryFilterFields.EOF = True Then
            Close_Records(rstMyHistoryFilterFields)
            rstMyHistoryFilterFields = New ADODB.Recordset
            Open_Records("Select * From HistoryFilter2", ADODB.CursorLocationEnum.adUseServer, "Display History Filter Fields-2", rstMyHistoryFilterFields)
        End If
        With rstMyHistoryFilterFields
            frmMainInterface.ListHistoryTypes.Items.Clear()
            While .EOF = False
                myListViewItem = frmMainInterface.ListHistoryTypes.Items.Add(.Fields("HistoryName").Value)
                myListViewItem.Tag = .Fields("HistoryTypeID").Value
                myListViewItem.Checked = .Fields("HistoryEnabled").Value
                .MoveNext()
            End While
        End With

        Close_Records(rstMyHistoryFilterFields)


        ' Sorting uses the item text, so items are ordered by history name. Because the ID rides
        ' in Tag, it stays attached to its item through the sort.
        frmMainInterface.ListHistoryTypes.Sorting = System.Windows.Forms.SortOrder.Ascending
        frmMainInterface.ListHistoryTypes.Sort()
        GlobalVariables.bolFirstTimeUp = bolFirstTimeUp

        Exit Sub
error_handler:
        GlobalVariables.bolFirstTimeUp = bolFirstTimeUp
        Close_Records(rstMyHistoryFilterFields)
        MsgBox("Error: " & strErrorMessage & " on Display History Types. Error: " & Err.Description)
    End Sub

    ''' <summary>
    ''' Adds an item to ListFieldsToConvert whose Tag is 'fky' followed by the field ID. This tag
    ''' form differs from the '-:::-' strings that List_Stored_Field_Descriptors writes and
    ''' List_The_Field_Matches reads.
    ''' </summary>
    Private Sub Add_To_FieldToConvert_List(ByRef strName As Object, ByRef strFieldID As Object, ByRef strOutlookFieldName As Object)
        Dim myListViewItem As System.Windows.Forms.ListViewItem
        myListViewItem = frmMainInterface.ListFieldsToConvert.Items.Add(strName)
        myListViewItem.SubItems(3) = strOutlookFieldName
        myListViewItem.SubItems(4) = strFieldID
        myListViewItem.Tag = "fky" & strFieldID
    End Sub

    ''' <summary>
    ''' Performs a case-insensitive lookup of a name in the first column of ListNewOutlookFields,
    ''' stopping at the first hit. Example: 'firstname' matches the built-in 'FirstName' entry
    ''' because both sides are upper-cased before comparing. An empty list returns False.
    ''' </summary>
    Public Function Check_If_Outlook_Field_Exists(ByRef strFieldName As Object) As Boolean
        Dim y As Integer

        Check_If_Outlook_Field_Exists = False
        If frmMainInterface.ListNewOutlookFields.Items.Count > 0 Then
            For y = 0 To frmMainInterface.ListNewOutlookFields.Items.Count - 1
                If UCase(strFieldName) = UCase(frmMainInterface.ListNewOutlookFields.Items.Item(y).SubItems(0).Text) Then
                    Check_If_Outlook_Field_Exists = True
                    Exit For
                End If
            Next
        End If

    End Function

    ''' <summary>
    ''' Writes the default mappings from Act! contact columns to contact field names into the
    ''' existing Field_Match rows, each with a type letter and marked as not user-defined. Rows are
    ''' found by ACT_Field_Number and only updated, never added, so the table must already hold a
    ''' row for each number. Each write has its own handler that resumes normally, so one failing
    ''' mapping does not stop the rest.
    ''' </summary>
    Public Sub Set_Field_Matches_To_Default()
        Dim rstMyFields_Match As ADODB.Recordset

        On Error GoTo error_handler


        rstMyFields_Match = New ADODB.Recordset
        Open_Records("Field_Match", ADODB.CursorLocationEnum.adUseServer, "Set Field Matches To Default: 2", rstMyFields_Match)


        'These are the primary Fields_Match that are marked on the ACT! contact tab as primary
        'Act! uses the following fields in the table for these mappings
        'Every setup starts out with these fields
        'The fields can be changed by the end user 
        'As defaults even in ACT! they havent changed.
        Add_Field_Match_To_Database("TBL_CONTACT.ALTERNATE_PHONE", "OtherTelephoneNumber", rstMyFields_Match, "s", False, 1)
        ' BIRTHDATE is the only default written with type letter 'd'. Every other default uses
        ' 's'.
        Add_Field_Match_To_Database("TBL_CONTACT.BIRTHDATE", "Birthday", rstMyFields_Match, "d", False, 13)

        Add_Field_Match_To_Database("TBL_CONTACT.BUSINESS_EMAIL", "Email1Address", rstMyFields_Match, "s", False, 1)
        Add_Field_Match_To_Database("TBL_CONTACT.BUSINESS_PHONE", "BusinessTelephoneNumber", rstMyFields_Match, "s", False, 1)
        Add_Field_Match_To_Database("TBL_CONTACT.CATEGORY", "Profession", rstMyFields_Match, "s", False, 1)
        Add_Field_Match_To_Database("TBL_CONTACT.COMPANYNAME", "CompanyName", rstMyFields_Match, "s", False, 1)
        Add_Field_Match_To_Database("TBL_CONTACT.CONTACTWEBADDRESS", "WebPage", rstMyFields_Match, "s", False, 1)
        Add_Field_Match_To_Database("TBL_CONTACT.DEPARTMENT", "Department", rstMyFields_Match, "s", False, 1)
        Add_Field_Match_To_Database("TBL_CONTACT.FAX_PHONE", "BusinessFaxNumber", rstMyFields_Match, "s", False, 17)
        Add_Field_Match_To_Database("TBL_CONTACT.FIRSTNAME", "FirstName", rstMyFields_Match, "s", False, 1)
        Add_Field_Match_To_Database("TBL_CONTACT.HOME_PHONE", "HomeTelephoneNumber", rstMyFields_Match, "s", False, 17)
        Add_Field_Match_To_Database("TBL_CONTACT.LASTNAME", "LastName", rstMyFields_Match, "s", False, 1)
        Add_Field_Match_To_Database("TBL_CONTACT.NAMEPREFIX", "Title", rstMyFields_Match, "s", False, 1)
        Add_Field_Match_To_Database("TBL_CONTACT.NAMESUFFIX", "Suffix", rstMyFields_Match, "s", False, 1)
        Add_Field_Match_To_Database("TBL_CONTACT.MIDDLENAME", "MiddleName", rstMyFields_Match, "s", False, 1)
        Add_Field_Match_To_Database("TBL_CONTACT.MOBILE_PHONE", "MobileTelephoneNumber", rstMyFields_Match, "s", False, 1)
        Add_Field_Match_To_Database("TBL_CONTACT.JOBTITLE", "JobTitle", rstMyFields_Match, "s", False, 1)
        Add_Field_Match_To_Database("TBL_CONTACT.PERSONAL_EMAIL", "Email2Address", rstMyFields_Match, "s", False, 1)
        Add_Field_Match_To_Database("TBL_CONTACT.PAGER_PHONE", "PagerNumber", rstMyFields_Match, "s", False, 17)
        Add_Field_Match_To_Database("TBL_CONTACT.REFERREDBY", "ReferredBy", rstMyFields_Match, "s", False, 1)
        Add_Field_Match_To_Database("TBL_CONTACT.SPOUSENAME", "Spouse", rstMyFields_Match, "s", False, 1)

        rstMyFields_Match.Close()
exit_handler:
        Exit Sub
error_handler:
        If bolBackgroundVerbose = True Then MsgBox("Error on Set Field Matches to Default. Error: " & Err.Description)
        Resume exit_handler
    End Sub

    ''' <summary>
    ''' Adds one field name to ListNewOutlookFields, with a one-letter type in column 1 derived from
    ''' strType: 1 gives 's'; 3, 12 and 14 give 'n'; 5 gives 'd'; 6 gives 'b'; 7 gives 't'; 11 gives
    ''' 'k'; 18 gives 'f'; 19 gives 'm'. Any other code leaves the column empty. The parameters are
    ''' Object, so the Select Case and the True test rely on late-bound comparison.
    ''' </summary>
    Public Sub Add_Outlook_Field(ByRef strName As Object, ByRef strType As Object, ByRef bolUserOrNot As Object)
        On Error GoTo error_handler
        Dim myListViewItem As System.Windows.Forms.ListViewItem
        Dim strErrorMessage As String
        strErrorMessage = "AOF 1001"
        myListViewItem = frmMainInterface.ListNewOutlookFields.Items.Add(strName)
        ' The empty subitem is added first so that SubItems(1) exists before the Select Case
        ' writes the type letter into it.
        myListViewItem.SubItems.Add("")
        strErrorMessage = "AOF 1002"

        Select Case strType
            Case 1
                myListViewItem.SubItems(1).Text = "s"
            Case 3
                myListViewItem.SubItems(1).Text = "n"
            Case 5
                myListViewItem.SubItems(1).Text = "d"
            Case 6
                myListViewItem.SubItems(1).Text = "b"
            Case 7
                myListViewItem.SubItems(1).Text = "t"
            Case 11
                myListViewItem.SubItems(1).Text = "k"

            Case 12
                myListViewItem.SubItems(1).Text = "n"
            Case 14
                myListViewItem.SubItems(1).Text = "n"
            Case 18
                myListViewItem.SubItems(1).Text = "f"
            Case 19
                myListViewItem.SubItems(1).Text = "m"
        End Select


        strErrorMessage = "AOF 1003"

        ' User-defined fields are bolded, counted in iNumber_Of_User_Defined_Outlook_Fields,
        ' tagged '-:::-1-:::-', scrolled into view and made the form's Current_Outlook_Item.
        ' Built-in fields only get the '-:::-0-:::-' tag. When several user fields are added in
        ' turn, the last one added ends up as the current item.
        If bolUserOrNot = True Then
            myListViewItem.SubItems(0).Font = New System.Drawing.Font(myListViewItem.SubItems(0).Font, System.Drawing.FontStyle.Bold)
            iNumber_Of_User_Defined_Outlook_Fields = iNumber_Of_User_Defined_Outlook_Fields + 1
            myListViewItem.Tag = "-:::-1-:::-"
            myListViewItem.EnsureVisible()
            myListViewItem.Selected = True
            frmMainInterface.Current_Outlook_Item = myListViewItem
        Else
            myListViewItem.Tag = "-:::-0-:::-"
        End If

        strErrorMessage = "AOF 1004"

        Exit Sub
error_handler:
        MsgBox("Error: " & strErrorMessage & " on Add Outlook Field. Error: " & Err.Description)
    End Sub

    ''' <summary>
    ''' Loads Contact_Fields_List into the global Contact_Fields_List array, copying
    ''' ACT_Display_Name into ACT_Field_Name and ACT_Field_Table_Name into ACT_Field_ID. While the
    ''' result stays empty, up to three reads are tried: a plain SELECT, the bare table name, and a
    ''' SELECT ordered by ACT_Display_Name. The first non-empty result is used, so the order is
    ''' alphabetical only when the first two reads return nothing.
    ''' </summary>
    Public Sub Retrieve_Contact_Fields_List_To_Array()
        On Error GoTo error_handler
        Dim rstMyContact_Fields As ADODB.Recordset
        rstMyContact_Fields = New ADODB.Recordset
        On Error GoTo error_handler
        ReDim Contact_Fields_List(0)
        Total_Contact_Fields = 0


        Open_Records("Select * From Contact_Fields_List", ADODB.CursorLocationEnum.adUseClient, "List The ContactField Matches: 2", rstMyContact_Fields)

        'Alphabetize the data
        If rstMyContact_Fields.EOF = True Then
            Close_Records(rstMyContact_Fields)
            rstMyContact_Fields = New ADODB.Recordset
            Open_Records("Contact_Fields_List", ADODB.CursorLocationEnum.adUseClient, "List The ContactField Matches: 2", rstMyContact_Fields)
            If rstMyContact_Fields.EOF = True Then
                Close_Records(rstMyContact_Fields)
                rstMyContact_Fields = New ADODB.Recordset
                Open_Records("Select * From Contact_Fields_List ORDER BY ACT_Display_Name ASC", ADODB.CursorLocationEnum.adUseClient, "List The ContactField Matches: 2", rstMyContact_Fields)
            End If
        End If

        With rstMyContact_Fields
            While .EOF = False

                Total_Contact_Fields = Total_Contact_Fields + 1
                ' The array is grown to Total_Contact_Fields before index Total_Contact_Fields - 1
                ' is written, so its upper bound stays one past the last filled entry. Example:
                ' with two rows, entries 0 and 1 are filled, UBound is 2 and slot 2 stays empty.
                ' Loops should therefore use Total_Contact_Fields, not UBound, as the count.
                ReDim Preserve Contact_Fields_List(Total_Contact_Fields)
                Contact_Fields_List(Total_Contact_Fields - 1).ACT_Field_Name = .Fields("ACT_Display_Name").Value
                Contact_Fields_List(Total_Contact_Fields - 1).ACT_Field_ID = .Fields("ACT_Field_Table_Name").Value

                .MoveNext()
            End While
        End With

        Close_Records(rstMyContact_Fields)

exit_handler:
        Exit Sub
error_handler:
        If bolBackgroundVerbose = True Then MsgBox("Error on Retrieve Contact List Fields Field Matches. Error: " & Err.Description)
        Resume exit_handler
    End Sub

    ''' <summary>
    ''' Writes the mapped field name from Field_Match into column 2 of each matching
    ''' ListFieldsToConvert item. The list must already hold tagged items with three subitems, as
    ''' List_Stored_Field_Descriptors leaves it, because matches are found by comparing item 1 of
    ''' each item's '-:::-' tag with ACT_Field_Number. An empty Field_Match triggers
    ''' Set_Field_Matches_To_Default and a reopen of the table.
    ''' </summary>
    Public Sub List_The_Field_Matches()
        'This routine lists all of the fields that have been set up as active by the USER to be converted.
        Dim rstMyFields_Match As ADODB.Recordset

        On Error GoTo error_handler

        rstMyFields_Match = New ADODB.Recordset
        On Error GoTo error_handler
        Open_Records("Field_Match", ADODB.CursorLocationEnum.adUseServer, "List The Field Matches: 2", rstMyFields_Match)
        If rstMyFields_Match.RecordCount = 0 Then
            rstMyFields_Match.Close()
            Set_Field_Matches_To_Default()
            rstMyFields_Match = New ADODB.Recordset
            Open_Records("Field_Match", ADODB.CursorLocationEnum.adUseServer, "List The Field Matches: 3", rstMyFields_Match)
        End If
        If rstMyFields_Match.BOF = False Then rstMyFields_Match.MoveFirst()

        With rstMyFields_Match
            Dim intX As Integer
            'Cycle thru the list of items under the Field_Match in ACT_Field_Name_List
            'Check For If Field Exists
            'Add Field
            'List: Fields To Convert  - A check list of items to Convert
            'List: All Fields - A list of items available in ACT! Mapped to Outlook Fields
            'List: Outlook Field - LIst of user defined fields plus default outlook fields available
            'THis routine does not list the outlook default fields but lists the fields that have been mapped
            'and checks off the fields in the checklist.
            While .EOF = False
                ' Each Field_Match row scans the list items in order and stops at the first match,
                ' so the work grows with rows times items. If two items carry the same number,
                ' only the first is updated.
                For intX = 0 To frmMainInterface.ListFieldsToConvert.Items.Count - 1
                    If Get_Item_From_Coded_String(frmMainInterface.ListFieldsToConvert.Items(intX).Tag, 1) = .Fields("ACT_Field_Number").Value Then
                        frmMainInterface.ListFieldsToConvert.Items(intX).SubItems(2).Text = .Fields("Outlook_Field_Name").Value
                        Exit For
                    End If
                Next
                .MoveNext()
            End While
        End With

        Close_Records(rstMyFields_Match)

exit_handler:
        Exit Sub
error_handler:
        If bolBackgroundVerbose = True Then MsgBox("Error on List The Field Matches. Error: " & Err.Description)
        Resume exit_handler
    End Sub

    ''' <summary>
    ''' Rebuilds ListFieldsToConvert from the stored Field_Match rows, without touching the Act!
    ''' database, skipping rows whose ACT_Field_Name is empty. Each item gets four columns: the
    ''' name, a type letter, the mapped field name and the field number. An empty table posts a
    ''' status message and returns before the clear, so the list keeps whatever it held.
    ''' </summary>
    Public Sub List_Stored_Field_Descriptors()
        'This routine lists all of the fields that have been set up as active by the USER to be converted.
        Dim rstMyFields_Match As ADODB.Recordset
        Dim strTest As String
        Dim myListViewItem As System.Windows.Forms.ListViewItem

        On Error GoTo error_handler

        rstMyFields_Match = New ADODB.Recordset
        On Error GoTo error_handler
        Open_Records("Field_Match", ADODB.CursorLocationEnum.adUseServer, "List The Field Descriptors: 2", rstMyFields_Match)
        If rstMyFields_Match.RecordCount = 0 Then
            PCRM_Status_Handling_Module("Error on List_Stored_Field_Descriptors. No fields found. Re-open the database or refresh the tables.", True, 0)
            rstMyFields_Match.Close()
            Exit Sub
        End If
        If rstMyFields_Match.BOF = False Then rstMyFields_Match.MoveFirst()

        With rstMyFields_Match
            frmMainInterface.ListFieldsToConvert.Items.Clear()

            While .EOF = False
                strTest = Check_For_Null_String(.Fields("ACT_Field_Name").Value)
                If Len(strTest) <> 0 Then

                    myListViewItem = frmMainInterface.ListFieldsToConvert.Items.Add(.Fields("ACT_Field_Name").Value)
                    ' The tag holds the field number and type between '-:::-' markers.
                    ' List_The_Field_Matches reads item 1 of this tag to match rows against items.
                    myListViewItem.Tag = "-:::-" & .Fields("ACT_Field_Number").Value & "-:::-" & .Fields("ACT_Field_Type").Value & "-:::-"
                    myListViewItem.SubItems.Add("")
                    myListViewItem.SubItems.Add("")
                    myListViewItem.SubItems.Add(.Fields("ACT_Field_Number").Value)

                    ' The stored Act! type code is mapped to a letter: 13, 10, 12 and 11 give 'd';
                    ' 15, 8, 9 and 7 give 'n'; 1 and 17 give 's'; 0 gives 'b'; anything else falls
                    ' back to 's'. Example: a row stored with type 17 shows 's', and one stored
                    ' with 9 shows 'n'.
                    Select Case .Fields("ACT_Field_Type").Value
                        Case CType(13, Act.Framework.Database.FieldDataType)
                            myListViewItem.SubItems(1).Text = "d"
                        Case CType(15, Act.Framework.Database.FieldDataType)
                            myListViewItem.SubItems(1).Text = "n"
                        Case CType(1, Act.Framework.Database.FieldDataType)
                            myListViewItem.SubItems(1).Text = "s"
                        Case CType(8, Act.Framework.Database.FieldDataType)
                            myListViewItem.SubItems(1).Text = "n"
                        Case CType(10, Act.Framework.Database.FieldDataType)
                            myListViewItem.SubItems(1).Text = "d"
                        Case CType(12, Act.Framework.Database.FieldDataType)
                            myListViewItem.SubItems(1).Text = "d"
                        Case CType(9, Act.Framework.Database.FieldDataType)
                            myListViewItem.SubItems(1).Text = "n"
                        Case CType(7, Act.Framework.Database.FieldDataType)
                            myListViewItem.SubItems(1).Text = "n"
                        Case CType(11, Act.Framework.Database.FieldDataType)
                            myListViewItem.SubItems(1).Text = "d"
                        Case CType(17, Act.Framework.Database.FieldDataType)
                            myListViewItem.SubItems(1).Text = "s"
                        Case CType(0, Act.Framework.Database.FieldDataType)
                            myListViewItem.SubItems(1).Text = "b"
                        Case Else
                            myListViewItem.SubItems(1).Text = "s"
                    End Select

                    myListViewItem.SubItems(2).Text = Check_For_DBNull_String_With_Value(.Fields("Outlook_Field_Name").Value)

                End If

                .MoveNext()
            End While
        End With

        Close_Records(rstMyFields_Match)

exit_handler:
        Exit Sub
error_handler:
        If bolBackgroundVerbose = True Then MsgBox("Error on List The Field Matches. Error: " & Err.Description)
        Resume exit_handler
    End Sub

    ''' <summary>
    ''' Empties the named table by opening it with a client-side cursor, moving to the last row, and
    ''' deleting backwards once for each counted record. Example: with three records it deletes the
    ''' third, the second and then the first. An empty table is only closed. Each stage posts a
    ''' numbered status message, so a failure can be placed between two of them.
    ''' </summary>
    Public Sub Delete_All_Records_In_Recordset(strDatabaseName As String)
        'Nukes everything out of the table
        Dim rstMyFields_Match As New ADODB.Recordset
        Dim intX As Integer
        Dim iNumberOfRecords As Integer
        'Check the number of fields
        On Error GoTo error_handler

        PCRM_Status_Handling_Module("Delete All Records in Recordset. 001. strDatabaseName: " & strDatabaseName, True, 0)
        Open_Records_By_Table(strDatabaseName, ADODB.CursorLocationEnum.adUseClient, "Initialize Database Fields: 2", rstMyFields_Match)
        PCRM_Status_Handling_Module("Delete All Records in Recordset. 002", True, 0)
        With rstMyFields_Match
            If .RecordCount = 0 Then
                .Close()
            Else
                PCRM_Status_Handling_Module("Delete All Records in Recordset. 003", True, 0)
                .MoveLast()
                PCRM_Status_Handling_Module("Delete All Records in Recordset. 004", True, 0)
                ' The count is taken after MoveLast, so it covers every row the client-side cursor
                ' has fetched.
                iNumberOfRecords = rstMyFields_Match.RecordCount

                For intX = iNumberOfRecords To 1 Step -1
                    rstMyFields_Match.Delete(ADODB.AffectEnum.adAffectCurrent)
                    .MovePrevious()
                Next
                PCRM_Status_Handling_Module("Delete All Records in Recordset. 005", True, 0)


                Close_Records(rstMyFields_Match)
                PCRM_Status_Handling_Module("Delete All Records in Recordset. 006", True, 0)
            End If
        End With
exit_handler:
        Exit Sub
error_handler:
        If bolBackgroundVerbose = True Then MsgBox("Error on Delete All Records in Recordset. Error: " & Err.Description)
        Resume exit_handler
    End Sub

    ''' <summary>
    ''' Removes the first Field_Match row whose ACT_Field_Number index matches strFieldID. Seek with
    ''' adSeekFirstEQ leaves the set at EOF when nothing matches, so an unknown ID deletes nothing.
    ''' Index and Seek need a provider that supports indexes on the server-side cursor opened here.
    ''' </summary>
    Public Sub Delete_Field_Match_From_Database(strFieldID As String)
        Dim rstMyFields_Match As New ADODB.Recordset

        On Error GoTo error_handler

        Open_Records("Field_Match", ADODB.CursorLocationEnum.adUseServer, "Initialize Database Fields: 2", rstMyFields_Match)
        rstMyFields_Match.Index = "ACT_Field_Number"
        rstMyFields_Match.Seek(strFieldID, ADODB.SeekEnum.adSeekFirstEQ)
        If rstMyFields_Match.EOF = False Then
            rstMyFields_Match.Delete(ADODB.AffectEnum.adAffectCurrent)
        End If
        Close_Records(rstMyFields_Match)
exit_handler:
        Exit Sub
error_handler:
        If bolBackgroundVerbose = True Then MsgBox("Error on Delete Field Match in Recordset. Error: " & Err.Description)
        Resume exit_handler
    End Sub

    ''' <summary>
    ''' Updates the Field_Match row whose ACT_Field_Number equals strACT_Field_Number with the
    ''' mapped field name, the type letter and the user-defined flag. MoveFirst is needed because
    ''' Find searches forward from the current row, and the position left by a previous call would
    ''' otherwise decide what can be found. The number is wrapped in single quotes in the criterion,
    ''' so it is compared as text.
    ''' </summary>
    Private Sub Add_Field_Match_To_Database(strACT_Field_Number As String, strOutlookFieldName As String,
                                            ByRef rstMyFieldsMatch As ADODB.Recordset, strOurlookFieldType As String,
                                            bolUserDefinedField As Boolean, iACTFieldType As Integer)
        On Error GoTo error_handler

        If rstMyFieldsMatch.BOF = False Then rstMyFieldsMatch.MoveFirst()
        rstMyFieldsMatch.Find("[ACT_Field_Number]= '" & strACT_Field_Number & "'")

        With rstMyFieldsMatch
            .Fields("Outlook_Field_Name").Value = strOutlookFieldName
            .Fields("Field_Type").Value = strOurlookFieldType
            .Fields("Outlook_User_Defined_Field").Value = bolUserDefinedField
            .Update()
            .Requery()
        End With

exit_handler:
        Exit Sub
error_handler:
        If bolBackgroundVerbose = True Then MsgBox("Error on Add Field Match to Database. Error: " & Err.Description)
        Resume exit_handler
    End Sub

    Private Sub Add_Outlook_Custom_Fields_To_Fields_List()

        Dim rstMyOutlook_Fields As ADODB.Recordset

        rstMyOutlook_Fields = New ADODB.Recordset
        On Error GoTo error_handler
        '*************************************************************************************
        'ADD CUSTOM CONTACT FIELDS
        Open_Records("Outlook_Fields", ADODB.CursorLocationEnum.adUseServer, "Initialize Database Fields", rstMyOutlook_Fields)
        'Add to Outlook_Fields table
        Dim strErrorMessage As String
        strErrorMessage = "300031a"

        If rstMyOutlook_Fields.RecordCount > 0 Then
            If rstMyOutlook_Fields.BOF = False Then rstMyOutlook_Fields.MoveFirst()
        End If

        strErrorMessage = "300031b"

        With rstMyOutlook_Fields
            iNumber_Of_User_Defined_Outlook_Fields = 0
            While .EOF = False
                ' The stored type code goes straight into Add_Outlook_Field's Select Case, so
                ' custom fields get the same letter mapping as built-in ones. Each call also
                ' raises the user-field counter, which starts from zero above, so afterwards the
                ' counter reflects the rows added.
                Add_Outlook_Field(.Fields("Outlook_Field").Value, .Fields("Outlook_Field_Type").Value, True)
                .MoveNext()
            End While
            .Close()
        End With

        strErrorMessage = "300032"
        '*************************************************************************************
        'End cod to add custom contact fields
        '*************************************************************************************
exit_handler:
        Exit Sub
error_handler:
        If bolBackgroundVerbose = True Then MsgBox("Error on Add Outlook Custom Fields To Fields List. Error: " & Err.Description)
        Resume exit_handler
    End Sub

    ''' <summary>
    ''' Returns True when strACTUserID matches, as exact text, the string form of any user ID in the
    ''' open database. A logged-off session or an empty user list gives False. If reading the
    ''' framework raises an error, the message box names the last stage reached and False is
    ''' returned.
    ''' </summary>
    Public Function Is_User_ID_A_User_In_Database(strACTUserID As String) As Boolean
        Dim intCount As Integer
        Dim intX As Integer
        Dim rstMyUsers As New ADODB.Recordset
        Dim strErrorMessage As String

        Is_User_ID_A_User_In_Database = False
        On Error GoTo error_handler

        strErrorMessage = "chkusers10002"

        If ACTFM.IsLoggedOn = True Then
            'Retrieve the list of users that are associated with this database.
            intCount = ACTFM.Users.Users.Count
            If intCount = 0 Then
                Exit Function
            End If

            For intX = 0 To intCount - 1
                strErrorMessage = "chkusers10005"

                If ACTFM.Users.Users(intX).ID.ToString = strACTUserID Then
                    Return True
                End If

            Next intX  'Cycle thru users
        End If

        strErrorMessage = "chkusers10013"

exit_handler:
        Exit Function
error_handler:
        MsgBox("Error at: " & strErrorMessage & " on Is_User_ID_A_User_In_Database. Error: " & Err.Description)
        Resume exit_handler
    End Function

    ''' <summary>
    ''' Treats an activity as recurring in any of three cases, checked in order: its
    ''' RecurSourceActivityId differs from an empty Guid's text, the framework flags it as a
    ''' recurring event, or its RecurFreq is numeric and non-zero. Example: an activity with no
    ''' source, not flagged and with RecurFreq 0 returns False; the same activity with RecurFreq 2
    ''' returns True. A RecurFreq that is not numeric also returns False.
    ''' </summary>
    Public Function Is_This_Activity_Recurring(ByRef ACT_Activity As Act.Framework.Activities.Activity) As Boolean
        'Check if it's a recurring event -not the task associated with the recurring event.
        'These are recurring instances and not just series
        'capiche' amigo? ala Inigo Montoya
        If ACT_Activity.RecurSourceActivityId.ToString <> "00000000-0000-0000-0000-000000000000" Then
            Return True
        End If
        If ACT_Activity.IsRecurringEvent = True Then
            Return True
        End If

        Dim RecurFreq As Integer
        If IsNumeric(ACT_Activity.RecurFreq) = True Then
            RecurFreq = ACT_Activity.RecurFreq
        Else
            Return False
        End If

        'If the recurring frequency is 0 then it's not a recurring event
        If RecurFreq = 0 Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Deletes each activity that GetTaskListItems returns for the GUID in strActivityID within the
    ''' d_ACT_BeginDate to d_ACT_EndDate window, acting through the current user's delegation
    ''' grantor. It first logs in without prompting, using the form's database path and admin
    ''' credentials; if that login fails, nothing is deleted. Every error jumps to a handler that
    ''' exits with no message.
    ''' </summary>
    Public Sub Delete_Activity_Instance_By_ActivityID(strActivityID As String)
        On Error GoTo error_handler
        On Error GoTo error_handler

        Dim Instance As Act.Framework.Activities.Activity
        Dim MyLogin As Login_Record

        Dim contactID As System.Guid
        Dim contactIDs(0) As System.Guid
        Dim filterColl As New System.Collections.ArrayList
        Dim foundContactFilterCriteria As Act.Framework.Activities.ActivityInFilterCriteria
        Dim criteria_list() As Act.Framework.Activities.IActivityFilterCriteria
        Dim Delegate_Object As Act.Framework.ActivityAccessors.ActivityAccessor

        MyLogin = ACT_Login_With_Username_And_Password(frmMainInterface.txtDatabase.Text, frmMainInterface.txtAdminUsername.Text, frmMainInterface.txtAdminPassword.Text, frmMainInterface.txtDatabase.Text, False)

        ' The filter is built on the contactIDs array, whose single slot receives the parsed GUID
        ' below. The criteria are then copied from the ArrayList into the typed array that
        ' GetTaskListItems takes.
        foundContactFilterCriteria = New Act.Framework.Activities.ActivityInFilterCriteria(New Act.Framework.Activities.ActivityFieldDescriptor(CType(3, Act.Framework.Activities.ActivityField)), contactIDs)

        ' New Guid throws on text that is not a valid GUID, which jumps to the silent handler
        ' after the login has already taken place.
        contactID = New System.Guid(strActivityID)
        contactIDs(0) = contactID
        filterColl.Add(foundContactFilterCriteria)
        ReDim criteria_list(filterColl.Count - 1)
        filterColl.CopyTo(criteria_list)

        If MyLogin.bolLoginSuccess = True Then

            Delegate_Object = ACTFM.CalendarDelegates.UserAsDelegationGrantor()

            Dim ACT_Activities As Act.Framework.Activities.ActivityList = ACTFM.Activities.GetTaskListItems(Nothing, criteria_list, d_ACT_BeginDate, d_ACT_EndDate, CType(1, Act.Framework.Activities.FirstInstanceRestriction), False)

            Dim intX As Integer

            ' Runs from the last index to the first, so removing an item cannot shift an index not
            ' yet visited. A cleared activity is uncleared first; then its series items and the
            ' activity itself are deleted, each through the delegate obtained above.
            For intX = ACT_Activities.Count - 1 To 0 Step -1
                Instance = ACT_Activities(intX)
                If Instance.IsCleared = True Or Instance.IsClearedWithHistory = True Then
                    ACTFM.Activities.UnClearActivity(Instance, Delegate_Object)
                End If
                ACTFM.Activities.DeleteActivitySeriesItems(DirectCast(Instance, Act.Framework.Activities.IActivity), Delegate_Object)
                ACTFM.Activities.DeleteActivity(Instance, Delegate_Object, True)
            Next

        End If

exit_handler:
        Exit Sub
error_handler:
        Resume exit_handler
    End Sub

End Module
