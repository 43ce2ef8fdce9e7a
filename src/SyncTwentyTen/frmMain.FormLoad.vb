' Runs the main window's whole startup sequence when it loads. It reads settings from the
' application registry store, prepares the log path and the index database file, and builds the
' encryptor and the license manager. It then works out the license state and fills the user list,
' the field combos and the menus. Control runs strictly top to bottom, and later steps read
' module-level state set by earlier ones, such as Working_Directory, Home_Directory,
' MainSyncDBPath, iMaxNumberOfUsers and the two license flags. A runtime error jumps to one
' handler, which shows the last progress marker and ends the program.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Reflection

Partial Friend Class frmMain
	Inherits Form
	
    Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Holds a progress marker that is overwritten as the load advances. The error handler puts
        ' it into its message, so the marker shows which stretch of the load failed.
        Dim sTest As String

        ' The main menu is attached before any menu item's visibility is changed further down.
        Menu = MainMenu1
        ' The form is scaled by now: the pages suspended in New lay out their anchored controls.
        TabPage27.ResumeLayout()
        TabPage5.ResumeLayout()
        TabPage9.ResumeLayout()
        TabPage20.ResumeLayout()
        mnuCustomUsers.Visible = False

        ' The handler is armed only after the layout steps. From here on, any unhandled runtime
        ' error jumps to frmMainLoad_Error, which ends the application.
        On Error GoTo frmMainLoad_Error

        ' With KeyPreview on, the form receives key events before the focused control does.
        KeyPreview = True

        ' The window is sized from the tab control. For example, a tab 600 wide and 450 high with
        ' a 30-high ViewButton gives a window of 630 by 580.
        Width = SSTab1.Width + 30
        Height = SSTab1.Height + ViewButton.Height + 100

        ' Registry item 1 is the working directory. The log folder and the default index database
        ' are both placed under it.
        Working_Directory = Get_Application_Registry_Data(1)

        'Check to see whether advanced security, ie. End User Login and Passwords is enabled

        If Get_Application_Registry_Data(Registry_Constants.iDebug1_LoginDatabase) = "" Then
            ' An empty value means the setting was never stored. False is written so that the next
            ' load takes the CBool branch, and the menu check mirrors the flag.
            Set_Registry_Data(Registry_Constants.iDebug1_LoginDatabase, False)
            DB_Level.iDB_Login_And_Database = False
            MenuItem82.Checked = False
        Else
            ' CBool converts the stored text. Text that cannot convert raises an error, which goes
            ' to the error handler and ends the program.
            If Not CBool(Get_Application_Registry_Data(Registry_Constants.iDebug1_LoginDatabase)) Then
                DB_Level.iDB_Login_And_Database = False
                MenuItem82.Checked = False
            Else
                MenuItem82.Checked = True
                DB_Level.iDB_Login_And_Database = True
                ' MenuItem81 is made visible only when the flag is on; otherwise it keeps its
                ' designer state.
                MenuItem81.Visible = True
            End If

        End If

        'create the log directory if it doesn't exist:

        If Not System.IO.Directory.Exists(System.IO.Path.Combine(Working_Directory, "pcrmlog")) Then
            ' Path.Combine adds a separator only when one is missing, so the folder test works
            ' with or without a trailing backslash.
            System.IO.Directory.CreateDirectory(System.IO.Path.Combine(Working_Directory, "pcrmlog"))
        End If

        'Create the log filename

        If Microsoft.VisualBasic.Right(Working_Directory, 1) <> "\" Then
            ' The date parts are not zero-padded, so the ninth day of the third month gives a name
            ' ending in -3-9-log.txt. The trailing-backslash test is needed because
            ' Working_Directory is not normalised until further down.
            Log_Filename = Working_Directory & "\pcrmlog\" & Today.Year & "-" & Today.Month & "-" & Today.Day & "-log.txt"
        Else
            Log_Filename = Working_Directory & "pcrmlog\" & Today.Year & "-" & Today.Month & "-" & Today.Day & "-log.txt"
        End If

        sTest = "frmMain 10001-1"
        ' Status lines are written only when the login-and-database flag is on. Each carries a
        ' label that marks how far the load reached.
        If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("Form Load 1 Working Directory: " & Working_Directory, True)

        sTest = "frmMain 10001-2"

        'Make it so that frmMain can be called by other forms within the application:

        frmMainInterface = Me

        sTest = "frmMain 10001-3"

        On Error GoTo frmMainLoad_Error

        If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("Form Load 2", True)

        sTest = "frmMain 10001-4"

        sTest = "frmMain 10001-5"

        ' Showing the window before the slower database and license steps lets it paint while they
        ' run; the DoEvents below processes the pending paint messages.
        Show()

        sTest = "frmMain 10003"

        If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("Form Load 3", True)

        Application.DoEvents()

        StatusBar1.Panels(0).Text = "Setting Up Lists and Properties"

        sTest = "frmMain 10004"

        frmMainInterface = Me

        '=========================================================================================================================

        'Encrypt / Decrypt variables:

        Dim iud9, iud8, iud7 As String

        iud9 = "<KEY_PART_2>"
        iud8 = "<KEY_PART_3>"
        iud7 = "<KEY_PART_1>"

        ' The key is the three parts joined in the order iud7, iud9, iud8, not in declaration
        ' order. Changing either the order or a part changes the key, so text encrypted with the
        ' old key will no longer decrypt.
        MyEncryptor = New MyDesEncryptor(iud7 & iud9 & iud8)

        ' Stores the default instance of frmSelectContacts so other code can reach it through this
        ' variable.
        frmSelectContactsInterface = frmSelectContacts

        sTest = "frmMain 10004-1"

        If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("Form Load 4", True)

        If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("Form Load 4-1", True)

        sTest = "frmMain 10004-2"

        ' Images(1) is the second image in the list, because the index is zero-based.
        ViewButton.Image = CommandsImages.Images(1)

        sTest = "frmMain 10005"

        If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("Form Load 5", True)

        ' Registry item 525 gets a default of 1 the first time the program runs; after that its
        ' stored value is kept.
        If Len(Get_Application_Registry_Data(525)) = 0 Then
            Set_Registry_Data(525, 1)
        End If

        If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("Form Load 5a: " & Get_Application_Registry_Data(525), True)

        ' Names the ACE OLE DB provider used for the .accdb index database.
        MainDataProvider = "Microsoft.ACE.OLEDB.15.0"

        If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("Form Load 5-3", True)

        sTest = "frmMain 10005-1"

        ' When bolOnErrorResumeNext is true, a failure to create the recordset is caught by the
        ' Err.Number test below. When it is false, the failure goes straight to the error handler,
        ' and the explanatory message is never shown.
        If bolOnErrorResumeNext Then On Error Resume Next

        ' Clears any earlier error so that only a failure from the next line can trigger the
        ' message.
        Err.Clear()

        ' This is the first ADODB object created, so it is where a missing or unregistered ADO
        ' library shows up.
        rstContactSyncDB = New ADODB.Recordset

        If Err.Number <> 0 Then
            ' After the message, End stops the process at once and none of the remaining load code
            ' runs.
            MsgBox("An error has been encountered with Microsoft's Database Interface!." & vbNewLine & vbNewLine & _
                   "This error occurs for 2 reasons:" & vbNewLine & _
                   "   1. You do not have the Access 2013 64-bit Runtime installed." & vbNewLine & _
                   "      Solution: Download the software from softvendor.example that includes the Access 2013 64-bit Runtime and install it." & vbNewLine & vbNewLine & _
                   "   2. The Microsoft Data Management Libraries have not been registered. " & vbNewLine & _
                   "      Solution: Register the file C:\Program Files\Common Files\System\ado\msado15.dll using C:\Windows\System32\regsvr32.exe ." & vbNewLine & _
                   "                For a graphical explanation on how to register a Windows library (.dll), go to the link below." & vbNewLine & _
                   "                         http://www.softvendor.example/Registering_A_Dll.htm" & vbNewLine & vbNewLine & _
                   "      We apologize for any inconvenience. " & vbNewLine & vbNewLine & _
                   "      The software will now terminate!", MsgBoxStyle.OkOnly, "torvolio Sync")
            End
        Else
            ' Restores the normal handler, because Resume Next may have been switched on above.
            On Error GoTo frmMainLoad_Error
        End If

        sTest = "frmMain 10005-12"

        ' The remaining recordsets are created under the normal handler, so a failure here ends
        ' the program through the timed message.
        rstActivitiesSyncDB = New ADODB.Recordset

        sTest = "frmMain 10005-13"

        rstTasksSyncDB = New ADODB.Recordset

        sTest = "frmMain 10005-14"

        rstOpportunitiesSyncDB = New ADODB.Recordset

        sTest = "frmMain 10005-17"

        If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("Form Load 5-4", True)

        rstUsers = New ADODB.Recordset

        sTest = "frmMain 10004-3"

        ' The license manager must exist before Set_Registration_And_Encryption_Variables runs and
        ' before any license query below.
        Our_License_Manager = New Melritra54123

        Set_Registration_And_Encryption_Variables()

        sTest = "frmMain 10005-2"

        StatusBar1.Panels(1).Text = "Retrieving Distributor Settings"

        If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("Retrieving Distributor Settings", True)

        'The Home Directory in a Server Environment is different to the Working_Directory:

        Home_Directory = Get_Application_Registry_Data(7)

        sTest = "frmMain 10005-3"

        If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("Home_Directory: " & Home_Directory & " and Working Directory: " & Working_Directory, True)

        ' Both directories are given a trailing backslash, so that later joins such as
        ' Home_Directory & "123syncU1Index.accdb" form valid paths.
        If Microsoft.VisualBasic.Right(Home_Directory, 1) <> "\" Then
            Home_Directory = Home_Directory & "\"
        End If

        If Microsoft.VisualBasic.Right(Working_Directory, 1) <> "\" Then
            Working_Directory = Working_Directory & "\"
        End If

        ' The index database path is chosen in this order: a command-line database when one was
        ' flagged, then registry item 2, then the default file in the working directory.
        If bolIndexDatabaseChanged Then
            MainSyncDBPath = strCommandLineIndexDatabase

        Else

            If Len(Get_Application_Registry_Data(2)) > 0 Then
                MainSyncDBPath = Get_Application_Registry_Data(2)
            Else
                MainSyncDBPath = Working_Directory & "123syncU1Index.accdb"
            End If

        End If

        If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("MainSYncDBPath: " & MainSyncDBPath, True)

        'Set the Help File Properties:

        HelpProvider1.HelpNamespace = Home_Directory & "123sync2014help.chm"

        sTest = "1000053"

        '================================================================================================
        '==========FIND OUT WHETHER WE ARE RE-SELLING torvolio Sync for Act! and Exchange/Outlook=============
        '================================================================================================

        Dim strResellerPath As String
        ' Receives only the first line of the reseller file; any later lines are never read.
        Dim strBuffer As String

        ' Reseller_Page_Name is a file under Home_Directory. The reseller branding is taken from
        ' it only when that file exists.
        strResellerPath = Home_Directory & Reseller_Page_Name

        sTest = "1000053a"

        If My.Computer.FileSystem.FileExists(strResellerPath) Then

            ' File number 1 is hard-coded, so no other file may be open on number 1 at this point.
            FileOpen(1, strResellerPath, OpenMode.Input) ' Open file for input.

            strBuffer = LineInput(1)

            FileClose(1) ' Close file.

            ' Get_Item_From_Coded_String takes items 1 to 7 from the single line. They map in turn
            ' to the name, the home page, the product page, and the purchase pages for 1, 5, 10
            ' and 25 users.
            Reseller_Pages.strReseller_Name = Get_Item_From_Coded_String(strBuffer, 1)
            Reseller_Pages.strReseller_Home_Page = Get_Item_From_Coded_String(strBuffer, 2)
            Reseller_Pages.strReseller_Product_Page = Get_Item_From_Coded_String(strBuffer, 3)
            Reseller_Pages.strReseller_Purchase_Page_1_Users = Get_Item_From_Coded_String(strBuffer, 4)
            Reseller_Pages.strReseller_Purchase_Page_5_Users = Get_Item_From_Coded_String(strBuffer, 5)
            Reseller_Pages.strReseller_Purchase_Page_10_Users = Get_Item_From_Coded_String(strBuffer, 6)
            Reseller_Pages.strReseller_Purchase_Page_25_Users = Get_Item_From_Coded_String(strBuffer, 7)

        Else
            ' These defaults are used when no reseller file exists. All four purchase tiers share
            ' one page.
            Reseller_Pages.strReseller_Name = "softvendor.example"
            Reseller_Pages.strReseller_Home_Page = "http://www.softvendor.example"
            Reseller_Pages.strReseller_Product_Page = "http://softvendor.example"
            Reseller_Pages.strReseller_Purchase_Page_1_Users = "http://www.softvendor.example/purchase.htm"
            Reseller_Pages.strReseller_Purchase_Page_5_Users = "http://www.softvendor.example/purchase.htm"
            Reseller_Pages.strReseller_Purchase_Page_10_Users = "http://www.softvendor.example/purchase.htm"
            Reseller_Pages.strReseller_Purchase_Page_25_Users = "http://www.softvendor.example/purchase.htm"
        End If

        '=================================================================================================

        sTest = "1000054"

        bolFolderLimitationEnabled = False

        sTest = "1000050"

        StatusBar1.Panels(1).Text = "Retrieving Database Settings"

        ' When the index database is missing, the template copy in Home_Directory is copied to
        ' MainSyncDBPath. This happens after the path has been chosen above.
        If Not My.Computer.FileSystem.FileExists(MainSyncDBPath) Then

            Show()

            ' Each step below is checked through Err.Number rather than the handler, so each
            ' failure gets its own message before End.
            On Error Resume Next

            If Not System.IO.Directory.Exists(Working_Directory) Then
                System.IO.Directory.CreateDirectory(Working_Directory)
                ' A nonzero Err.Number counts as True, so any failure to create the folder ends
                ' the program.
                If Err.Number Then
                    MsgBox("Failed to create the Applications Folder. Contact softvendor.example support. Exiting.", MsgBoxStyle.OkOnly, "torvolio Sync")
                    End
                End If
            End If

            ' File.Copy without the overwrite flag fails if the target exists. Here the target is
            ' known to be absent from the check above.
            System.IO.File.Copy(Home_Directory & "123syncU1Index.accdb", MainSyncDBPath)

            If Err.Number Then
                MsgBox("Failed to copy index database to the Applications Folder. Home Directory: " & Home_Directory & ", MainSyncDBPath: " & MainSyncDBPath & " Contact softvendor.example support. Exiting.", MsgBoxStyle.OkOnly, "torvolio Sync")
                End
            End If

        End If

        ' Restores the handler after the Resume Next section.
        On Error GoTo frmMainLoad_Error

        StatusBar1.Panels(1).Text = "Checking Activation Status"

        ' This branch runs only when Check_If_Software_Already_Installed is false. It creates the
        ' hidden key, stamps the trial values, and opens the browser on the trial activation page.
        If Not Our_License_Manager.Check_If_Software_Already_Installed Then

            MsgBox("torvolio Sync will start your web browser to register this trial" & vbNewLine & _
                    "Registering your evaluation enables you to receive FREE email support for the time of the evaluation.", vbOKOnly, "torvolio Sync")

            Dim StrUrl As String
            Dim strAcCntlPP As String
            Dim strControl As String
            ' The file version of the running assembly is sent in the activation URL.
            Dim strFileVersion As String = FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly().Location).FileVersion
            Dim strEncodedSerialNumber As String
            Dim strKeySerial As String

            ' strControl is wrapped in the URL as "X" & strControl & "J", so the control parameter
            ' becomes XukJ.
            strControl = "uk"

            'Let's find out what version of Act! we are installed against:

            strAcCntlPP = Get_ACT_Version_Number()

            'Before we initiate a browser with a screen, let's create the hidden keys:

            Our_License_Manager.Create_Hidden_Key()
            ' The value 495 is the user count that the Select further down treats as a temporary
            ' license.
            Our_License_Manager.UserRegistry5 = CStr(495)
            Our_License_Manager.UserRegistry7 = CStr(Now)
            Our_License_Manager.varRegister243 = CStr(2) 'Lets Set this variable at 2 as this occurs on activation

            ' varVersionCheck35 is set seven days ahead. It is later parsed as the expiry date
            ' shown to the user.
            Our_License_Manager.varVersionCheck35 = CStr(DateAdd(DateInterval.Day, 7, Now))

            strKeySerial = Our_License_Manager.varSerialNumber

            strEncodedSerialNumber = strKeySerial

            ' Splits the serial into 5-4-4-4 groups, so "torvolio45678901234567" becomes
            ' "torvolio45-6789-0123-4567". Characters past the 17th are dropped. A shorter serial
            ' leaves empty groups, e.g. "torvolio45" becomes "torvolio45---".
            strEncodedSerialNumber = Mid(strEncodedSerialNumber, 1, 5) & "-" & _
                                     Mid(strEncodedSerialNumber, 6, 4) & "-" & _
                                     Mid(strEncodedSerialNumber, 10, 4) & "-" & _
                                     Mid(strEncodedSerialNumber, 14, 4)


            ' The URL carries the grouped serial, the product heading, the file version, the
            ' control code, the current time and the value returned by Get_ACT_Version_Number.
            StrUrl = "http://www.softvendor.example/trial-activation.htm?serialnumber=" & strEncodedSerialNumber & _
                          "&product=" & Software_Heading & "&productversion=" & strFileVersion & "&control=X" & _
                          strControl & "J&control3d=" & CStr(Now) & "&actver=" & strAcCntlPP

            ' Every space in the whole URL is removed, including those in Software_Heading and in
            ' the time text. For example, "10:05:00 AM" becomes "10:05:00AM".
            StrUrl = Replace(StrUrl, " ", "")

            Call Display_HTML_Page(StrUrl, False)

        End If

        StatusBar1.Panels(1).Text = "Retrieving Overall Database Settings"

        Dim strTemp As String
        Dim varNumberOfUsers As Integer
        ' The user count comes from UserRegistry5. Any non-numeric text, including empty text, is
        ' treated as 0 users.
        strTemp = Our_License_Manager.UserRegistry5

        If IsNumeric(strTemp) Then
            varNumberOfUsers = CInt(strTemp)
        Else
            varNumberOfUsers = 0
        End If

        ' On failure, Exit Sub leaves the window shown with the rest of the setup skipped. The
        ' program keeps running, because the error handler is not used here.
        If Not Check_For_Index_Database_Provider() Then

            MsgBox("ERROR ON RETRIEVING INDEX DATABASE CONNECTION PROVIDER. " & vbNewLine & vbNewLine & _
                   "THIS ERROR IS CAUSED WHEN THE MS-ACCESS DATABASE RUNTIME USED FOR INDEXING HAS NOT BEEN INSTALLED." & vbNewLine & vbNewLine & _
                   "PLEASE DOWNLOAD THE ACCESS 2013 RUNTIME FROM THE MICROSOFT WEB SITE AND INSTALL IT." & vbNewLine & vbNewLine & _
                   "If you have installed Access 2010 or Access 2013 Runtime, instruct torvolio Sync to use the appropriate Access Runtime." & vbNewLine & _
                   "To set the correct Access Runtime, go to Tools->Advanced->Settings->Change Index Runtime Version and select the supported Runtime." & vbNewLine & _
                   "Restart torvolio Sync and your database settings will then be available." & vbNewLine & vbNewLine & _
               "We apologize for the inconvenience")

            Exit Sub

        End If

        Call Check_Index_For_Update()

        Call Display_General_Database_Settings()

        StatusBar1.Panels(1).Text = "User Check"

        ' The user count picks the license mode. 0 means no license, 495 means a temporary
        ' license, and any other value is a licensed count; for example, 10 sets iMaxNumberOfUsers
        ' to 10 and the title ends with "(10-User)".
        Select Case varNumberOfUsers

            Case 0

                iMaxNumberOfUsers = 1000
                bolTemporary_License = False
                bolValidLicense = False

            Case 495

                iMaxNumberOfUsers = 1000

                bolTemporary_License = True

                MenuAdd1Year.Visible = False

                ' Only the three listed statuses set bolValidLicense. Any other status leaves it
                ' at its earlier value.
                Select Case Our_License_Manager.Is_License_Valid()

                    Case Melritra54123.licStatus.licExpired

                        bolValidLicense = False

                    Case Melritra54123.licStatus.licEval

                        bolValidLicense = True

                    Case Melritra54123.licStatus.licRegistered

                        bolValidLicense = True

                End Select

            Case Else

                iMaxNumberOfUsers = varNumberOfUsers

                MenuAdd1Year.Visible = True

                frmMainInterface.Text = "torvolio Sync for Act! and Exchange/Outlook (" & CStr(iMaxNumberOfUsers) & "-User)"

                Dim varRecordNow As Date

                ' Only licExpired is treated as expired. Every other result of
                ' Is_Dated_License_Valid takes the valid branch.
                If Our_License_Manager.Is_Dated_License_Valid = Melritra54123.licStatus.licExpired Then

                    bolTemporary_License = False
                    bolValidLicense = False

                    Dim strDateLicense As String = Our_License_Manager.varVersionCheck35

                    ' For an expired dated license, the unlock and activation menus are hidden,
                    ' and only the current-license reactivation entries stay visible.
                    MenuLActivation1.Visible = False
                    MenuLActivation10.Visible = False
                    MenuLActivation25.Visible = False
                    MenuLActivation3.Visible = False
                    MenuLActivation5.Visible = False
                    MenuLActivation50.Visible = False
                    MenuUnlock1.Visible = False
                    MenuUnlock10.Visible = False
                    MenuUnlock25.Visible = False
                    MenuUnlock5.Visible = False
                    MenuUnlock50.Visible = False
                    MenuLActivateCurrent.Visible = True
                    MenuReactivateLicenseUnlockCode.Visible = True

                    ' IsDate is checked first, so stored text that cannot be parsed falls back to
                    ' the generic message instead of raising an error in DateValue.
                    If IsDate(strDateLicense) Then

                        varRecordNow = DateValue(Our_License_Manager.varVersionCheck35)
                        ' The "D" format shows the expiry as a long date.
                        MsgBox("Your License Expired on " & Format(varRecordNow, "D") & ". You need to purchase a new license from softvendor.example", MsgBoxStyle.OkOnly, "torvolio Sync")
                    Else
                        MsgBox("Your License Expired.. You need to purchase a new license from softvendor.example", MsgBoxStyle.OkOnly, "torvolio Sync")
                    End If

                Else
                    bolTemporary_License = False
                    bolValidLicense = True

                    ' A single-user license hides the add-licenses menu.
                    If iMaxNumberOfUsers = 1 Then
                        MenuAdminAddUserLicenses.Visible = False
                    End If

                End If

        End Select

        On Error GoTo frmMainLoad_Error

        ' The add-licenses menu is hidden here for every mode. Only the valid-license branch below
        ' makes it visible again.
        MenuAdminAddUserLicenses.Visible = False

        '===================================================================================================
        '==========CHECK TO SEE IF DAILY ACTIVITY OR TEMPORARY LICENSE SCREEN SHOULD BE PRESENTED==========
        '===================================================================================================

        StatusBar1.Panels(1).Text = "Activation Check"

        ' There are three outcomes. A temporary license shows the welcome screen with the days
        ' left. An invalid license shows it with the expired text. A valid license shows the
        ' remaining days only when fewer than 30 are left.
        If bolTemporary_License Then

            Dim frmWelcomeScreenInst As New frmWelcomeScreen

            ' A Days_Until_Dead of 0 is shown as expired instead of a zero count.
            If Our_License_Manager.Days_Until_Dead = 0 Then

                frmWelcomeScreenInst.txtExpirationMessage.Text = "Your License has Expired!"
                TextEval2.Text = "Your License has Expired!"

            Else

                frmWelcomeScreenInst.txtExpirationMessage.Text = "Days Left Until Expiration: " & CStr(Our_License_Manager.Days_Until_Dead)
                TextEval2.Text = "Days Left Until Expiration: " & CStr(Our_License_Manager.Days_Until_Dead)

            End If

            ' ShowDialog blocks until the welcome screen closes. Show then brings the main window
            ' back.
            frmWelcomeScreenInst.ShowDialog()

            Show()

            Application.DoEvents()

            sTest = "1000057A"

            TextEval2.Visible = True

            sTest = "1000057B"

        Else

            If Not bolValidLicense Then

                Dim frmWelcomeScreenInst As New frmWelcomeScreen

                frmWelcomeScreenInst.txtExpirationMessage.Text = "Your license has expired!"

                frmWelcomeScreenInst.ShowDialog()

                TextEval2.Text = "Your License Has Expired!"
                TextEval2.Visible = True

                ' The registration menu is hidden unless bolServerEvaluation is set.
                If Not bolServerEvaluation Then
                    mnuRegistration.Visible = False
                End If

            Else

                bolValidLicense = True
                bolTemporary_License = False

                If Not bolServerEvaluation Then
                    mnuRegistration.Visible = False
                End If

                ' For example, 20 days left fills both the label and the status panel. 45 days
                ' left fills only the panel, as "45::" followed by varVersionCheck35.
                If Our_License_Manager.varEndLicenseDays < 30 Then
                    TextEval2.Text = "Days Left Until Expiration: " & CStr(Our_License_Manager.varEndLicenseDays)
                    TextEval2.Visible = True
                End If

                If Our_License_Manager.varEndLicenseDays < 60 Then
                    StatusBarPanel2.Text = CStr(Our_License_Manager.varEndLicenseDays) & "::" & Our_License_Manager.varVersionCheck35
                End If

                StatusBarPanel2.Alignment = HorizontalAlignment.Right

                MenuAdminAddUserLicenses.Visible = True

            End If

        End If

        Show()

        'VERY IMPORANT - DO NOT REMOVE THIS INSTRUCTION!!!
        SSTab1.SelectedIndex = 0

        Application.DoEvents()

        ' pause_time is called with 1 after DoEvents, so the shown tab has a moment to settle
        ' before the database work starts.
        pause_time(1)

        'Act! Database Settings

        sTest = "1000060"

        StatusBar1.Panels(1).Text = "Retrieving Act! Database Settings"

        ' A missing external contact database produces only a warning. The load continues with the
        ' path as it is.
        If Not File.Exists(txtDatabase.Text) Then

            MsgBox("Act! Database: " & txtDatabase.Text & " does not exist on selected path.")

        End If

        '===================================================================================================

        bolSettingsPasswordSucessLogin = True

        If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("IDF 1000-c2", True)

        ' This runs while bolSettingsPasswordSucessLogin is True, having been set just above. The
        ' flag is reset to False after the combos are filled.
        User_Data_Retrieve_To_List()

        If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("IDF 1000-d", True)

        Initialize_Database_Fields_For_Existing_Database()

        If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("Form Load DD0001", True)

        Application.DoEvents()

        sTest = "1000061A"

        List_Activities_List_On_Interface()

        sTest = "1000061B"

        If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("Form Load DD0002", True)

        Display_History_Filters()

        sTest = "1000061B-1"

        If iMaxNumberOfUsers > 1 Then
            ListUsers.CheckBoxes = True
        Else
            ListUsers.CheckBoxes = False
        End If

        sTest = "1000061B-1a"

        grpParseScheduleActivityStaticNewContact.Enabled = False
        grpParseOpportunityNewContact.Enabled = False
        grpParseActivityUpdate.Enabled = False

        sTest = "1000061B-2"

        ' Registry item 10 holds the ID of the user last worked on.
        strLastUserIDAccessed = Get_Application_Registry_Data(10)

        Dim ListCurrentUser As ListViewItem

        ListCurrentUser = Nothing

        sTest = "1000061B-3"

        If Len(strLastUserIDAccessed) > 0 Then

            sTest = "1000061B-3"

            If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("Form Load DD0004", True)

            ' User_Exists_In_User_List may return Nothing. The fallback further down then selects
            ' the first user in the list.
            ListCurrentUser = User_Exists_In_User_List(strLastUserIDAccessed)

        Else

            'Nothing has been done on this user yet, use the first user to set up the program

            sTest = "1000061B-7"
            If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("Form Load DD0005", True)

            ' With an empty list, ListCurrentUser stays Nothing and no user is selected.
            If ListUsers.Items.Count > 0 Then ListCurrentUser = ListUsers.Items(0)

        End If

        If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("Form Load DD0006", True)

        sTest = "1000061B-4"

        If Not ListCurrentUser Is Nothing Then

            ListCurrentUser.EnsureVisible()
            ListCurrentUser.Selected = True

        Else

            ' This second check covers a stored user ID that is no longer in the list.
            If ListUsers.Items.Count > 0 Then

                ListUsers.Items(0).EnsureVisible()
                ListUsers.Items(0).Selected = True

            End If

        End If

        If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("Form Load DD0007", True)

        Call Retrieve_Bounced_Emails_Exclusions()

        If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("Form Load DD0007-a", True)

        Call Populate_Form_Parse_Actions_Combo_Lists()

        If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("Form Load DD0007-b", True)

        If bolBackgroundVerbose Then StatusBar1.Panels(1).Text = ""

        sTest = "1000062"

        MenuItem2.Visible = False

        MenuItem85.Visible = True

        mnuCustomUsers.Visible = False

        MenuChangeAdminLogin.Visible = True

        frameServerOptions.Visible = True

        If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("Form Load DD00101", True)

        ' Registry items 31 and 32 default to True the first time the program runs; after that
        ' their stored values are kept.
        If Get_Application_Registry_Data(31) = "" Then
            Set_Registry_Data(31, True)
        End If

        If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("Form Load DD0007-c", True)

        If Get_Application_Registry_Data(32) = "" Then
            Set_Registry_Data(32, True)
        End If

        'Monday November 16th, 2009 Synch Options and Sync Options for Act! Combined

        Setup_Main_Options()

        Check_For_Act_Processes_Running()

        On Error GoTo frmMainLoad_Error

        ' Clearing bolFirstTimeUp marks the one-time startup as finished for code elsewhere that
        ' tests it.
        bolFirstTimeUp = False

        StatusBar1.Panels(0).Text = ""
        StatusBar1.Panels(1).Text = ""

        TopMost = False

        sTest = "1000062-1"

        'Wednesday, March 17th, 2010 Allow recurring events and appointments to be selected for transfer as either individual events or recurring:.

        If Len(Get_Application_Registry_Data(41)) = 0 Then
            ' Registry item 41 defaults to True. Otherwise its stored text is assigned straight to
            ' Checked, relying on the implicit conversion that Option Strict Off allows.
            Set_Registry_Data(41, True)
            MenuItem83.Checked = True
        Else
            MenuItem83.Checked = Get_Application_Registry_Data(41)
        End If

        ' bolTransferUserProperties is read from item 41 as well, so it always matches MenuItem83.
        bolTransferUserProperties = Get_Application_Registry_Data(41)

        ' Registry item 11 controls the photo option and defaults to False.
        If Len(Get_Application_Registry_Data(11)) = 0 Then
            Set_Registry_Data(11, False)
            chkEnablePhoto.Checked = False
        Else
            chkEnablePhoto.Checked = Get_Application_Registry_Data(11)
        End If


        If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("Form Load DD0154", True)


        ' The combos are filled only when field names exist. "<None>" goes only into the fifteen
        ' email and action combos, not into the twenty-one address combos. The items are appended
        ' without clearing, so this relies on the combos starting empty.
        If ListFieldsToConvert.Items.Count > 0 Then

            ComboEmailActExcludeFieldname.Items.Add("<None>")
            ComboEmailActIncludeFieldname.Items.Add("<None>")

            ComboEmailField1.Items.Add("<None>")
            ComboEmailField2.Items.Add("<None>")
            ComboEmailField3.Items.Add("<None>")
            ComboEmailField4.Items.Add("<None>")
            ComboEmailField5.Items.Add("<None>")
            ComboEmailField6.Items.Add("<None>")
            ComboEmailField7.Items.Add("<None>")
            ComboEmailField8.Items.Add("<None>")
            ComboEmailField9.Items.Add("<None>")
            ComboEmailField10.Items.Add("<None>")

            ComboInboxSetFieldAction.Items.Add("<None>")
            ComboBounceFieldToSet.Items.Add("<None>")
            ComboFormPostActField.Items.Add("<None>")

            Dim ListFieldsCtr As ListViewItem

            For Each ListFieldsCtr In ListFieldsToConvert.Items

                ComboEmailActExcludeFieldname.Items.Add(ListFieldsCtr.Text)
                ComboEmailActIncludeFieldname.Items.Add(ListFieldsCtr.Text)

                ComboEmailField1.Items.Add(ListFieldsCtr.Text)
                ComboEmailField2.Items.Add(ListFieldsCtr.Text)
                ComboEmailField3.Items.Add(ListFieldsCtr.Text)
                ComboEmailField4.Items.Add(ListFieldsCtr.Text)
                ComboEmailField5.Items.Add(ListFieldsCtr.Text)
                ComboEmailField6.Items.Add(ListFieldsCtr.Text)
                ComboEmailField7.Items.Add(ListFieldsCtr.Text)
                ComboEmailField8.Items.Add(ListFieldsCtr.Text)
                ComboEmailField9.Items.Add(ListFieldsCtr.Text)
                ComboEmailField10.Items.Add(ListFieldsCtr.Text)

                ComboInboxSetFieldAction.Items.Add(ListFieldsCtr.Text)
                ComboBounceFieldToSet.Items.Add(ListFieldsCtr.Text)
                ComboFormPostActField.Items.Add(ListFieldsCtr.Text)

                ' These calls go through frmMainInterface, which was set to this same form earlier
                ' in the load.
                frmMainInterface.ComboBusinessAddress1.Items.Add(ListFieldsCtr.Text)
                frmMainInterface.ComboBusinessAddress2.Items.Add(ListFieldsCtr.Text)
                frmMainInterface.ComboBusinessAddress3.Items.Add(ListFieldsCtr.Text)

                frmMainInterface.ComboBusinessAddressCity.Items.Add(ListFieldsCtr.Text)
                frmMainInterface.ComboBusinessAddressCountry.Items.Add(ListFieldsCtr.Text)
                frmMainInterface.ComboBusinessAddressPostalCode.Items.Add(ListFieldsCtr.Text)
                frmMainInterface.ComboBusinessAddressState.Items.Add(ListFieldsCtr.Text)

                frmMainInterface.ComboHomeAddress1.Items.Add(ListFieldsCtr.Text)
                frmMainInterface.ComboHomeAddress2.Items.Add(ListFieldsCtr.Text)
                frmMainInterface.ComboHomeAddress3.Items.Add(ListFieldsCtr.Text)
                frmMainInterface.ComboHomeAddressCity.Items.Add(ListFieldsCtr.Text)
                frmMainInterface.ComboHomeAddressCountry.Items.Add(ListFieldsCtr.Text)
                frmMainInterface.ComboHomeAddressPostalCode.Items.Add(ListFieldsCtr.Text)
                frmMainInterface.ComboHomeAddressState.Items.Add(ListFieldsCtr.Text)

                frmMainInterface.ComboOtherAddress1.Items.Add(ListFieldsCtr.Text)
                frmMainInterface.ComboOtherAddress2.Items.Add(ListFieldsCtr.Text)
                frmMainInterface.ComboOtherAddress3.Items.Add(ListFieldsCtr.Text)
                frmMainInterface.ComboOtherAddressCountry.Items.Add(ListFieldsCtr.Text)
                frmMainInterface.ComboOtherCity.Items.Add(ListFieldsCtr.Text)
                frmMainInterface.ComboOtherPostalCode.Items.Add(ListFieldsCtr.Text)
                frmMainInterface.ComboOtherState.Items.Add(ListFieldsCtr.Text)

            Next ListFieldsCtr

        End If

        ' Sorted is switched on after filling, which sorts the items already added together with
        ' any added later.
        ComboEmailActExcludeFieldname.Sorted = True
        ComboEmailActIncludeFieldname.Sorted = True

        ComboEmailField1.Sorted = True
        ComboEmailField2.Sorted = True
        ComboEmailField3.Sorted = True
        ComboEmailField4.Sorted = True
        ComboEmailField5.Sorted = True
        ComboEmailField6.Sorted = True
        ComboEmailField7.Sorted = True
        ComboEmailField8.Sorted = True
        ComboEmailField9.Sorted = True
        ComboEmailField10.Sorted = True

        ComboInboxSetFieldAction.Sorted = True
        ComboBounceFieldToSet.Sorted = True
        ComboFormPostActField.Sorted = True

        frmMainInterface.ComboBusinessAddress1.Sorted = True
        frmMainInterface.ComboBusinessAddress2.Sorted = True
        frmMainInterface.ComboBusinessAddress3.Sorted = True

        frmMainInterface.ComboBusinessAddressCity.Sorted = True
        frmMainInterface.ComboBusinessAddressCountry.Sorted = True
        frmMainInterface.ComboBusinessAddressPostalCode.Sorted = True
        frmMainInterface.ComboBusinessAddressState.Sorted = True

        frmMainInterface.ComboHomeAddress1.Sorted = True
        frmMainInterface.ComboHomeAddress2.Sorted = True
        frmMainInterface.ComboHomeAddress3.Sorted = True
        frmMainInterface.ComboHomeAddressCity.Sorted = True
        frmMainInterface.ComboHomeAddressCountry.Sorted = True
        frmMainInterface.ComboHomeAddressPostalCode.Sorted = True
        frmMainInterface.ComboHomeAddressState.Sorted = True

        frmMainInterface.ComboOtherAddress1.Sorted = True
        frmMainInterface.ComboOtherAddress2.Sorted = True
        frmMainInterface.ComboOtherAddress3.Sorted = True
        frmMainInterface.ComboOtherAddressCountry.Sorted = True
        frmMainInterface.ComboOtherCity.Sorted = True
        frmMainInterface.ComboOtherPostalCode.Sorted = True
        frmMainInterface.ComboOtherState.Sorted = True

        If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("Form Load DD0155", True)

        ListUsers.Focus()

        MenuItem122.Visible = False

        If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("Form Load DD0155-b", True)

        ' The single column is made almost as wide as the list.
        ListUsers.Columns(0).Width = ListUsers.Width - 5

        bolSettingsPasswordSucessLogin = False

        If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("Form Load DD0155-c", True)

        ' Both change flags are cleared after every control has been filled, so they start False
        ' whatever the loading steps set them to.
        bolUserSettingsChanged = False
        bolDatabaseSettingsChanged = False

        If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("Form Load DD0155-d", True)

        ' The processing-order group is shown only for licenses with more than one user.
        If iMaxNumberOfUsers > 1 Then
            GroupProcessingOrder.Visible = True
        End If

        If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("Form Load DD0155-e", True)

        ' This exit keeps a successful load from falling into the error handler.
        Exit Sub

' Every error routed here ends the program. The timed message shows the last sTest marker and the
' error description first.
frmMainLoad_Error:

        Dim frmTimedMessageInst As New frmTimedMessage


        ' iTotal_Time is set to 15 before the dialog opens.
        frmTimedMessageInst.iTotal_Time = 15
        frmTimedMessageInst.txtMessage.Text = "Error at: " & sTest & ", on Form Load. Error: " & Err.Description
        frmTimedMessageInst.ShowDialog()

        End

    End Sub

End Class
