' Runs one synchronization pass per process, start to finish. Main sets up the daily log and
' refuses to start if another copy is running. It then turns command-line switches into global
' flags and calls RunSyncEnabled. RunSyncEnabled clears the stop flags, calls Setup_All_Parameters
' to load registry settings and check the license, and runs Run_Synchronization only if neither
' bolFailedInitialSetup nor the stop flag was raised. End_Sync then waits for the user in
' interactive mode. After that, Main launches an optional cleanup helper, closes the shared
' recordsets and kills its own process. All of these steps share module-level globals such as
' Working_Directory, Log_Filename and the DB_Level flags, and registry keys that are empty get
' their defaults written back on first read.
Imports Melritra54123
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Diagnostics

Module MySubMain

    ''' <summary>
    ''' Loads every run setting into module globals. Failures are logged through
    ''' PCRM_Status_Handling_Module and reported through bolFailedInitialSetup or the stop flag
    ''' rather than raised, and RunSyncEnabled reads those flags right after this call returns.
    ''' </summary>
    Public Sub Setup_All_Parameters()

        'Set global variables only applicable for current application.
        '-------------------------------------------------------------
        Dim strPhotoSetting As String
        Dim strVersion As String

        ' A new license manager is assigned on each call, so license results from an earlier call
        ' are not carried in this variable.
        Our_License_Manager = New Melritra54123

        Set_Registration_And_Encryption_Variables(1)

        ' Registry key 1 holds the working directory. An empty value takes the fallback branch,
        ' which only sets up logging and marks setup as failed; none of the settings in the Else
        ' branch are loaded.
        Working_Directory = Get_Application_Registry_Data(1)
        strVersion = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).FileVersion

        If Len(Working_Directory) = 0 Then

            If System.IO.Directory.Exists("C:\syveVelMessages") = False Then
                System.IO.Directory.CreateDirectory("C:\syveVelMessages")
                Working_Directory = "C:\syveVelMessages\"
            Else
                Working_Directory = "C:\syveVelMessages\"
            End If
            ' The fallback logs to one fixed pcrmlog.txt file, not to the dated file used in the
            ' normal branch.
            Log_Filename = Working_Directory & "pcrmlog.txt"

            Call PCRM_Status_Handling_Module("Failed to retrieve working Directory. Run torvolio Sync Setup.")
            bolFailedInitialSetup = True

        Else

            If System.IO.Directory.Exists(Working_Directory & "pcrmlog") = False Then
                System.IO.Directory.CreateDirectory(Working_Directory & "pcrmlog")
            End If
            ' Month and day are not zero-padded, so month 3, day 5 gives a file name ending in
            ' -3-5-log.txt.
            Log_Filename = Working_Directory & "pcrmlog\" & Today.Year & "-" & Today.Month & "-" & Today.Day & "-log.txt"

            Home_Directory = Get_Application_Registry_Data(7)
            ' Paths are later built by plain concatenation, for example Home_Directory &
            ' "syveVelCleanup.exe", so both directories must end in a backslash.
            If Right(Home_Directory, 1) <> "\" Then
                Home_Directory = Home_Directory & "\"
            End If
            If Right(Working_Directory, 1) <> "\" Then
                Working_Directory = Working_Directory & "\"
            End If

            If Len(Get_Application_Registry_Data(2)) > 0 Then
                MainSyncDBPath = Get_Application_Registry_Data(2)
            Else
                MainSyncDBPath = Working_Directory & "123syncU1Index.accdb"
            End If

            Dim strMainMainDataProvider As String
            ' Key 525 selects the ACE OLEDB provider version. An empty key is first written as 1,
            ' so a new install gets 15.0. A value other than "0", "1" or "2" leaves
            ' MainDataProvider unchanged.
            If Len(Get_Application_Registry_Data(525)) = 0 Then Call Set_Registry_Data(525, 1)
            strMainMainDataProvider = Get_Application_Registry_Data(525)
            Select Case strMainMainDataProvider
                Case "0"
                    MainDataProvider = "Microsoft.ACE.OLEDB.12.0"
                Case "1"
                    MainDataProvider = "Microsoft.ACE.OLEDB.15.0"
                Case "2"
                    MainDataProvider = "Microsoft.ACE.OLEDB.16.0"
            End Select

            ' Creating the first ADODB recordset acts as a probe for the ADO library. When
            ' bolOnErrorResumeNext is set, a failure shows up in Err.Number and is reported as an
            ' installation problem, and setup stops with bolFailedInitialSetup.
            If bolOnErrorResumeNext Then On Error Resume Next
            Err.Clear()
            rstContactSyncDB = New ADODB.Recordset
            If Err.Number <> 0 Then
                Call PCRM_Status_Handling_Module("An error has been encountered with Microsoft's Database Interface!." & vbCrLf & vbCrLf & "This error occurs for 2 reasons:" & vbCrLf & _
                            "   1. You do not have the Access 2010 Runtime installed." & vbCrLf & _
                            "      Solution: Download the software from vendor.example that includes the Access 2010 Runtime and install it." & vbCrLf & vbCrLf & _
                            "   2. The Microsoft Data Management Libraries have not been registered. " & vbCrLf & _
                            "      Solution: Register the file C:\Program Files\Common Files\System\ado\msado15.dll using C:\Windows\System32\regsvr32.exe ." & vbCrLf & _
                            "                For a graphical explanation on how to register a Windows library (.dll), go to the link below." & vbCrLf & _
                            "                         http://www.vendor.example/Registering_A_Dll.htm" & vbCrLf & vbCrLf & _
                            "      We apologize for any inconvenience. " & vbCrLf & vbCrLf & _
                            "      The software will now terminate!")
                bolFailedInitialSetup = True
                Exit Sub
            End If

            ' From here on, a runtime error jumps to Err_Hanlder, which logs the description and
            ' resumes at Exit_Sub. Settings after the failing step are then left unread, but "Done
            ' Startup." is still logged.
            On Error GoTo Err_Hanlder
            rstActivitiesSyncDB = New ADODB.Recordset
            rstTasksSyncDB = New ADODB.Recordset
            rstUsers = New ADODB.Recordset

            If My.Computer.FileSystem.FileExists(MainSyncDBPath) = False Then
                Call PCRM_Status_Handling_Module("Sync Database " & MainSyncDBPath & " has not been setup. Aborting.")
                bolFailedInitialSetup = True
                Exit Sub
            End If

            Set_Registration_And_Encryption_Variables(2)

            ' Runs only after the second registration stage; a False result aborts setup before
            ' any license count is read.
            If Our_License_Manager.Check_If_Software_Already_Installed = False Then
                Call PCRM_Status_Handling_Module("Sync Database has not been setup. Aborting.")
                bolFailedInitialSetup = True
                Exit Sub
            End If

            Dim iNbOfUsers2Encrypt As Integer
            Dim strNumbOfUsers2Encrypt As String

            ' UserRegistry5 is read as text. Anything IsNumeric rejects is treated as 0, so it
            ' takes the failure case below.
            strNumbOfUsers2Encrypt = Our_License_Manager.UserRegistry5

            If IsNumeric(strNumbOfUsers2Encrypt) Then
                iNbOfUsers2Encrypt = strNumbOfUsers2Encrypt
            Else
                iNbOfUsers2Encrypt = 0
            End If

            ' There are three outcomes. 0 fails setup but has no Exit Sub, so the remaining
            ' settings below are still loaded. 495 is checked with Is_License_Valid and caps users
            ' at 1000. Any other number becomes the user cap and is checked with
            ' Is_Dated_License_Valid; for example, "25" gives iMaxNumberOfUsers = 25.
            Select Case iNbOfUsers2Encrypt
                Case 0
                    iMaxNumberOfUsers = 1000
                    bolValidLicense = False
                    bolFailedInitialSetup = True
                    Call PCRM_Status_Handling_Module("Server Initial Setup Failed. Number of allowed users = 0.")
                Case 495
                    ' An expired result exits before any of the feature settings below are read.
                    If Our_License_Manager.Is_License_Valid = Melritra54123.licStatus.licExpired Then
                        Call PCRM_Status_Handling_Module(vbCrLf & "**************  YOUR LICENSE HAS EXPIRED. **************" & vbCrLf)
                        Call PCRM_Status_Handling_Module(vbCrLf & "**************  YOUR LICENSE HAS EXPIRED. **************" & vbCrLf)
                        Call PCRM_Status_Handling_Module(vbCrLf & "**************  YOUR LICENSE HAS EXPIRED. **************" & vbCrLf)
                        ' The expired-licence exits set the stop flag; the other failure exits set
                        ' bolFailedInitialSetup. RunSyncEnabled checks both before Run_Synchronization.
                        Call Set_Stop_Processing_Users(True)
                        Exit Sub
                    Else
                        bolValidLicense = True
                        iMaxNumberOfUsers = 1000
                        ' The remaining days come from Days_Until_Dead, which is read again for
                        ' each of the three banner lines.
                        Call PCRM_Status_Handling_Module(vbCrLf & "************** YOUR LICENSE WILL EXPIRE IN " & Our_License_Manager.Days_Until_Dead & " DAYS **************" & vbCrLf)
                        Call PCRM_Status_Handling_Module(vbCrLf & "************** YOUR LICENSE WILL EXPIRE IN " & Our_License_Manager.Days_Until_Dead & " DAYS **************" & vbCrLf)
                        Call PCRM_Status_Handling_Module(vbCrLf & "************** YOUR LICENSE WILL EXPIRE IN " & Our_License_Manager.Days_Until_Dead & " DAYS **************" & vbCrLf)
                    End If
                Case Else
                    iMaxNumberOfUsers = iNbOfUsers2Encrypt
                    Dim sDateOfLicense As Date
                    Dim strDateOfLicense As String
                    ' When the license has expired, varVersionCheck35 is shown as a long date
                    ' (format "D") only if IsDate accepts it. Otherwise the message omits the
                    ' date.
                    If Our_License_Manager.Is_Dated_License_Valid = Melritra54123.licStatus.licExpired Then
                        bolValidLicense = False
                        strDateOfLicense = Our_License_Manager.varVersionCheck35
                        If IsDate(strDateOfLicense) Then
                            sDateOfLicense = DateValue(Our_License_Manager.varVersionCheck35)
                            Call PCRM_Status_Handling_Module(vbCrLf & "**************  YOUR LICENSE HAS EXPIRED. **************" & vbCrLf)
                            Call PCRM_Status_Handling_Module(vbCrLf & "**************  YOUR LICENSE HAS EXPIRED. **************" & vbCrLf)
                            Call PCRM_Status_Handling_Module(vbCrLf & "**************  YOUR LICENSE HAS EXPIRED. **************" & vbCrLf)
                            Call PCRM_Status_Handling_Module("Your License Expired on " & Format(sDateOfLicense, "D") & ". You need to renew you license with vendor.example")
                        Else
                            Call PCRM_Status_Handling_Module(vbCrLf & "**************  YOUR LICENSE HAS EXPIRED. **************" & vbCrLf)
                            Call PCRM_Status_Handling_Module(vbCrLf & "**************  YOUR LICENSE HAS EXPIRED. **************" & vbCrLf)
                            Call PCRM_Status_Handling_Module(vbCrLf & "**************  YOUR LICENSE HAS EXPIRED. **************" & vbCrLf)
                            Call PCRM_Status_Handling_Module("Your License Expired. You need to renew your license with vendor.example")
                        End If
                        Call Set_Stop_Processing_Users(True)
                        Exit Sub
                    Else
                        Dim strExecute As String
                        strExecute = Set_Licensing_Parameters.Get_Cpu_ID()
                        If Len(strExecute) > 0 Then
                            If Our_License_Manager.UserRegistry8 <> strExecute Then
                                Dim strMsg As String
                                strMsg = "****** Executing at: " & Our_License_Manager.UserRegistry8 & ", " & strExecute
                                Call PCRM_Status_Handling_Module(vbCrLf & strMsg & vbCrLf)
                            End If
                        End If
                    End If

                    bolValidLicense = True

            End Select

            On Error GoTo Err_Hanlder

            ' Keys 101 and 102 are rewritten as 0 whenever they hold non-numeric text; the values
            ' read here are not kept, because strPhotoSetting is overwritten.
            strPhotoSetting = Get_Application_Registry_Data(101)
            If IsNumeric(strPhotoSetting) = False Then
                Call Set_Registry_Data(101, 0)
            End If
            strPhotoSetting = Get_Application_Registry_Data(102)
            If IsNumeric(strPhotoSetting) = False Then
                Call Set_Registry_Data(102, 0)
            End If

            ' Each feature flag key follows the same pattern. An empty key is written as False and
            ' its flag is cleared. Otherwise the text is compared with False through VB's
            ' string-to-Boolean conversion, so "False" or "0" gives False and "True" or any other
            ' number gives True. Text that converts to neither raises an error, which goes to
            ' Err_Hanlder.
            If Get_Application_Registry_Data(71) = "" Then
                Call Set_Registry_Data(71, False)
                DB_Level.iDB_Login_And_Database = False
            Else
                If Get_Application_Registry_Data(71) = False Then
                    DB_Level.iDB_Login_And_Database = False
                Else
                    DB_Level.iDB_Login_And_Database = True
                End If
            End If
            If Get_Application_Registry_Data(72) = "" Then
                Call Set_Registry_Data(72, False)
                DB_Level.iDB_Contacts_ACT_To_Outlook = False
            Else
                If Get_Application_Registry_Data(72) = False Then
                    DB_Level.iDB_Contacts_ACT_To_Outlook = False
                Else
                    DB_Level.iDB_Contacts_ACT_To_Outlook = True
                End If
            End If
            If Get_Application_Registry_Data(73) = "" Then
                Call Set_Registry_Data(73, False)
                DB_Level.iDB_Contacts_Outlook_To_ACT = False
            Else
                If Get_Application_Registry_Data(73) = False Then
                    DB_Level.iDB_Contacts_Outlook_To_ACT = False
                Else
                    DB_Level.iDB_Contacts_Outlook_To_ACT = True
                End If
            End If
            If Get_Application_Registry_Data(74) = "" Then
                Call Set_Registry_Data(74, False)
                DB_Level.iDB_Activities_ACT_To_Outlook = False
            Else
                If Get_Application_Registry_Data(74) = False Then
                    DB_Level.iDB_Activities_ACT_To_Outlook = False
                Else
                    DB_Level.iDB_Activities_ACT_To_Outlook = True
                End If
            End If
            If Get_Application_Registry_Data(75) = "" Then
                Call Set_Registry_Data(75, False)
                DB_Level.iDB_Activities_Outlook_To_ACT = False
            Else
                If Get_Application_Registry_Data(75) = False Then
                    DB_Level.iDB_Activities_Outlook_To_ACT = False
                Else
                    DB_Level.iDB_Activities_Outlook_To_ACT = True
                End If
            End If
            If Get_Application_Registry_Data(76) = "" Then
                Call Set_Registry_Data(76, False)
                DB_Level.iDB_Tasks_ACT_To_Outlook = False
            Else
                If Get_Application_Registry_Data(76) = False Then
                    DB_Level.iDB_Tasks_ACT_To_Outlook = False
                Else
                    DB_Level.iDB_Tasks_ACT_To_Outlook = True
                End If
            End If
            If Get_Application_Registry_Data(77) = "" Then
                Call Set_Registry_Data(77, False)
                DB_Level.iDB_Tasks_Outlook_To_ACT = False
            Else
                If Get_Application_Registry_Data(77) = False Then
                    DB_Level.iDB_Tasks_Outlook_To_ACT = False
                Else
                    DB_Level.iDB_Tasks_Outlook_To_ACT = True
                End If
            End If
            If Get_Application_Registry_Data(92) = "" Then
                Call Set_Registry_Data(92, False)
                DB_Level.iDB_Performance = False
            Else
                If Get_Application_Registry_Data(92) = False Then
                    DB_Level.iDB_Performance = False
                Else
                    DB_Level.iDB_Performance = True
                End If
            End If
            ' On the run that first writes key 361, bolLeaveOutlookOpen is not assigned and keeps
            ' whatever value it already had.
            If Get_Application_Registry_Data(361) = "" Then
                Call Set_Registry_Data(361, False)
            Else
                If Get_Application_Registry_Data(361) = False Then
                    bolLeaveOutlookOpen = False
                Else
                    bolLeaveOutlookOpen = True
                End If
            End If
            ' Key 50 enables a periodic consistency check. Key 55 holds the interval and key 56
            ' holds the countdown; both are reset to 0 when key 50 is first created.
            If Get_Application_Registry_Data(50) = "" Then
                Call Set_Registry_Data(50, False)
                Call Set_Registry_Data(55, 0)
                Call Set_Registry_Data(56, 0)
                bolCheckConsistency = False
            Else
                If Get_Application_Registry_Data(50) = False Then
                    bolCheckConsistency = False
                Else
                    ' Here is the countdown traced. With key 55 at its default of 20 and key 56 at
                    ' 0, the check runs and 56 becomes 20. The next runs write 19, 18 and so on
                    ' down to 0 without checking, and the run after that checks again, so the
                    ' check happens once every 21 runs.
                    Dim iNbRuns As Integer = 0
                    If IsNumeric(Get_Application_Registry_Data(56)) Then
                        iNbRuns = Get_Application_Registry_Data(56)
                    Else
                        iNbRuns = 0
                    End If
                    If Get_Application_Registry_Data(55) = "" Then
                        Call Set_Registry_Data(55, 20)
                    End If
                    If iNbRuns <= 0 Then
                        Call Set_Registry_Data(56, Get_Application_Registry_Data(55))
                        iNbRuns = Get_Application_Registry_Data(55)
                        bolCheckConsistency = True
                    Else
                        iNbRuns = iNbRuns - 1
                    End If
                    Call Set_Registry_Data(56, iNbRuns)
                End If
            End If

            ' Unlike the other flag keys, key 41 defaults to True when empty.
            If Get_Application_Registry_Data(41) = "" Then
                Call Set_Registry_Data(41, True)
                bolTransferUserProperties = True
            Else
                If Get_Application_Registry_Data(41) = False Then
                    bolTransferUserProperties = False
                Else
                    bolTransferUserProperties = True
                End If
            End If

            ' Key 12, the photo id, is read only when the photo flag in key 11 is on.
            If Get_Application_Registry_Data(11) = "" Then
                Call Set_Registry_Data(11, False)
                Current_Database_Settings.bolEnablePhoto = False
            Else
                If Get_Application_Registry_Data(11) = False Then
                    Current_Database_Settings.bolEnablePhoto = False
                Else
                    Current_Database_Settings.bolEnablePhoto = True
                    Current_Database_Settings.strPhotoId = Get_Application_Registry_Data(12)
                End If
            End If

' Reached both by falling through and by Resume from Err_Hanlder; the early Exit Sub paths skip
' this message.
Exit_Sub:
            Call PCRM_Status_Handling_Module("Done Startup.")
            Exit Sub

Err_Hanlder:
            Call PCRM_Status_Handling_Module("Error on new. err: " & Err.Description)
            Resume Exit_Sub

        End If


    End Sub

    ''' <summary>
    ''' Releases the global RDOMapiUtils COM object and clears the reference, so a second call does
    ''' nothing. Any exception during the release is swallowed and Err is cleared.
    ''' </summary>
    Public Sub Stop_RDO_Mapi_Utils()

        If RDOMapiUtils IsNot Nothing Then
            Try
                Release_Com_Object(RDOMapiUtils)
                RDOMapiUtils = Nothing
            Catch ex As Exception
                Call Err.Clear()
            End Try
        End If


    End Sub

    ''' <summary>
    ''' Returns True only after Run_Synchronization has run. It returns False when there is no
    ''' working directory, when setup failed or when setup raised the stop flag.
    ''' </summary>
    Public Function RunSyncEnabled() As Boolean

        ' Repeats the fallback from Setup_All_Parameters. On this path setup is never called and
        ' the function returns its default, False.
        If Len(Working_Directory) = 0 Then

            If System.IO.Directory.Exists("C:\syveVelMessages") = False Then
                System.IO.Directory.CreateDirectory("C:\syveVelMessages")
                Working_Directory = "C:\syveVelMessages\"
            Else
                Working_Directory = "C:\syveVelMessages\"
            End If
            Log_Filename = Working_Directory & "pcrmlog.txt"

            Call PCRM_Status_Handling_Module("Failed to retrieve working Directory. Run torvolio Sync Setup.")
            bolFailedInitialSetup = True

        Else

            If System.IO.Directory.Exists(Working_Directory & "pcrmlog") = False Then
                System.IO.Directory.CreateDirectory(Working_Directory & "pcrmlog")
            End If

            ' This is the same dated log name that Setup_All_Parameters computes again during its
            ' own run.
            Log_Filename = Working_Directory & "pcrmlog\" & Today.Year & "-" & Today.Month & "-" & Today.Day & "-log.txt"

            ' Both stop flags are cleared before setup, so only a stop raised during this setup,
            ' such as an expired license, can block this run.
            Set_Stop_Processing_This_User(False)
            Set_Stop_Processing_Users(False)

            Call Setup_All_Parameters()

            ' When either flag is set, the function returns False and Run_Synchronization is not
            ' called.
            If Stop_Processing_Users() Or bolFailedInitialSetup Then Exit Function

            Call Run_Synchronization()

            ' Main calls this function but does not use the returned value.
            RunSyncEnabled = True

            Call PCRM_Status_Handling_Module("-----------------------------------------------------------------------")
            Call PCRM_Status_Handling_Module("--- SYNCHRONIZATION COMPLETED --- ")
            Call PCRM_Status_Handling_Module("-----------------------------------------------------------------------")

            On Error GoTo Err_Handler
            Exit Function
Err_Handler:
            Call Err.Clear()

        End If

    End Function

    ''' <summary>
    ''' Entry point. It enforces a single running instance, parses switches, runs at most one
    ''' synchronization, then cleans up and ends by killing its own process.
    ''' </summary>
    Public Sub Main()

        Working_Directory = Get_Application_Registry_Data(1)
        If System.IO.Directory.Exists(Working_Directory & "pcrmlog") = False Then
            System.IO.Directory.CreateDirectory(Working_Directory & "pcrmlog")
        End If
        Log_Filename = Working_Directory & "pcrmlog\" & Today.Year & "-" & Today.Month & "-" & Today.Day & "-log.txt"
        ' End stops the process at once, so the cleanup under End_of_Sub does not run on this
        ' path.
        If Is_Background_Running() Then
            Call PCRM_Status_Handling_Module("Warning: An existing torvolio Process of " & This_Process_Name() & " is already executing. Exiting...")
            End
        Else
            Dim strVersion As String
            strVersion = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).FileVersion
            Call PCRM_Status_Handling_Module("torvolio Sync Main Module Loaded !!!!! VERSION " & strVersion & ", Working Directory:" & Working_Directory)
        End If

        Dim bolbypass As Boolean
        Dim iNbUsers As Integer

        bolbypass = False
        Working_Directory = Get_Application_Registry_Data(1)

        Dim x As Integer
        Dim y As Integer

        If My.Application.CommandLineArgs.Count > 0 Then
            For x = 0 To My.Application.CommandLineArgs.Count - 1
                Select Case UCase(My.Application.CommandLineArgs.Item(x))
                    Case "-C"
                        bolUpdateOnlyContactBodyText = True
                    Case "-T"
                        ' Opens frmMain modally; parsing continues after the dialog is closed.
                        Dim frmMainLaunch As New frmMain
                        frmMain.ShowDialog()
                    Case "-I"
                        bolInteractive = True
                    Case "-S"
                        bolCalledFromWindowsService = True
                    Case "-P"
                        bolNoPrompt = True
                    Case "-F"
                        Current_Database_Settings.bolIgnoreUpdateDates = True
                    ' The expected form is "-U 2 11 12". The count 2 is read, then items x+2 and
                    ' x+3 fill Command_Line_Users_To_Sync(0) and (1); the array is sized 0 to
                    ' count. If -U is the last argument, nothing is done and parsing moves on.
                    Case "-U"
                        If x + 1 <= My.Application.CommandLineArgs.Count - 1 Then
                            If IsNumeric(My.Application.CommandLineArgs.Item(x + 1)) Then
                                iNbUsers = My.Application.CommandLineArgs.Item(x + 1)
                            Else
                                Call PCRM_Status_Handling_Module("Error on processing command line. Non numeric item after -U command.")
                                End
                            End If
                            If iNbUsers > 0 Then
                                Total_Command_Line_Users_To_Sync = iNbUsers
                                ReDim Command_Line_Users_To_Sync(0 To (Total_Command_Line_Users_To_Sync))
                                For y = 0 To Total_Command_Line_Users_To_Sync - 1
                                    On Error Resume Next
                                    Command_Line_Users_To_Sync(y) = My.Application.CommandLineArgs.Item(x + 2 + y)
                                    If Err.Number <> 0 Then
                                        Call PCRM_Status_Handling_Module("Error on processing command line. Error on the comand array. Number of users does not match user ids.")
                                        End
                                    End If
                                Next
                                bolSyncCommandLineUsers_ByID = True
                                RunSyncEnabled()
                                bolbypass = True
                                End_Sync()
                                GoTo End_of_Sub
                            Else
                                Call PCRM_Status_Handling_Module("Error on processing command line. Number of users after -U command is zero.")
                                End
                            End If
                        End If
                    ' Works like -U, but sets bolSyncCommandLineUsers_ByName instead of the by-id
                    ' flag for the listed entries.
                    Case "-N"
                        If x + 1 <= My.Application.CommandLineArgs.Count - 1 Then
                            If IsNumeric(My.Application.CommandLineArgs.Item(x + 1)) Then
                                iNbUsers = My.Application.CommandLineArgs.Item(x + 1)
                            Else
                                Call PCRM_Status_Handling_Module("Error on processing command line. Non numeric item after -N command.")
                                End
                            End If
                            If iNbUsers > 0 Then
                                Total_Command_Line_Users_To_Sync = iNbUsers
                                ReDim Command_Line_Users_To_Sync(0 To (Total_Command_Line_Users_To_Sync))
                                For y = 0 To Total_Command_Line_Users_To_Sync - 1
                                    On Error Resume Next
                                    Command_Line_Users_To_Sync(y) = My.Application.CommandLineArgs.Item(x + 2 + y)
                                    If Err.Number <> 0 Then
                                        Call PCRM_Status_Handling_Module("Error on processing command line. Error on the comand array. Number of users does not match user names.")
                                        End
                                    End If
                                Next
                                bolSyncCommandLineUsers_ByName = True
                                RunSyncEnabled()
                                bolbypass = True
                                End_Sync()
                                GoTo End_of_Sub
                            Else
                                Call PCRM_Status_Handling_Module("Error on processing command line. Number of users after -N command is zero.")
                                End
                            End If
                        End If

                    ' Stores the next argument as the test e-mail entry id. Changing x inside the
                    ' For loop makes the loop skip that argument, so it is not parsed as a switch.
                    Case "-M"
                        If x + 1 <= My.Application.CommandLineArgs.Count - 1 Then
                            strParseTestEmailEntryID = My.Application.CommandLineArgs.Item(x + 1)
                            x = x + 1
                            bolParseTestEmail = True
                        End If

                    ' Takes the next argument as the rename target and, like -M, skips it. The log
                    ' file name gains the current process name as a prefix.
                    Case "-R"
                        If x + 1 <= My.Application.CommandLineArgs.Count - 1 Then
                            bolRenameProcess = True
                            strRenameProcessDestinationName = My.Application.CommandLineArgs.Item(x + 1)
                            x = x + 1
                            Log_Filename = Working_Directory & "pcrmlog\" & This_Process_Name() & "-" & Today.Year & "-" & Today.Month & "-" & Today.Day & "-log.txt"
                        End If

                    ' Any unrecognised argument starts a full sync right away, and the arguments
                    ' after it are never examined.
                    Case Else
                        RunSyncEnabled()
                        bolbypass = True
                        End_Sync()
                        GoTo End_of_Sub
                End Select
            Next
            ' Reached only when every argument was a flag switch or was consumed by one, so the
            ' sync runs once here.
            If Not bolbypass Then
                RunSyncEnabled()
                End_Sync()
                GoTo End_of_Sub
            End If
        Else
            RunSyncEnabled()
            End_Sync()
            GoTo End_of_Sub
        End If


' Every sync path in Main converges here; only the End statements bypass it.
End_of_Sub:
        Call PCRM_Status_Handling_Module("Cleaning up RDO")

        ' If the cleanup helper exists in Home_Directory, it is started with this process's name
        ' as its only argument, just before this process kills itself.
        If IO.File.Exists(Home_Directory & "syveVelCleanup.exe") Then
            Dim strProcessName As String
            Dim CurrProc As System.Diagnostics.Process
            CurrProc = System.Diagnostics.Process.GetCurrentProcess()
            strProcessName = CurrProc.ProcessName
            Call PCRM_Status_Handling_Module("Executing background cleanup on process: " & strProcessName)
            Process.Start(Home_Directory & "syveVelCleanup.exe", strProcessName)
        End If

        ' Shared recordsets opened during setup and sync are closed before exit.
        Call Close_Records(rstActivitiesSyncDB)
        Call Close_Records(rstContactSyncDB)
        Call Close_Records(rstDatabaseSettings)

        On Error GoTo Err_Handler
        Call PCRM_Status_Handling_Module("Done Synchronizing. End.")

        Dim ThisProc As System.Diagnostics.Process
        ThisProc = System.Diagnostics.Process.GetCurrentProcess()
        ThisProc.Kill()

Err_Handler:
        Call Err.Clear()
    End Sub

    ''' <summary>
    ''' Does nothing unless bolInteractive is set. In that case it writes 0 to key 302, shows the
    ''' status form with its stop picture hidden, and then polls the key once per pause_time(1)
    ''' until another writer sets it to a nonzero value. Any error ends the wait silently.
    ''' </summary>
    Private Sub End_Sync()

        On Error GoTo ErrorHandler
        ' Pending window messages are processed before the status form is shown.
        Application.DoEvents()
        If bolInteractive Then
            Call Set_Registry_Data(302, 0)
            frmStatusFormDisplay.PictureStop.Visible = False
            frmStatusFormDisplay.Show()

            While Get_Application_Registry_Data(302) = 0
                Call pause_time(1)
            End While
        End If


        Exit Sub
ErrorHandler:
        Call Err.Clear()

    End Sub



End Module
