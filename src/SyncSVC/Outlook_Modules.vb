' Attaches to or starts Outlook through COM automation and prepares the shared RDOSession used for
' synchronizing, logging on through an Outlook profile, a native Exchange mailbox or a hosted
' Exchange mailbox according to the transport option. Start_RDO_Session_By_User_Index reads one
' user's settings and passes them to Start_RDO_Session. Start_RDO_Session creates or recreates the
' session through Create_RDO_Session, checks whether Outlook is running, and then either logs on
' directly or borrows the running Outlook's MAPI session, leaving RDOSession and bolOutlookRunning
' set for later callers. Smaller helpers create the MAPI utility and table objects, probe for a
' running Outlook, pull items out of "-:::-" delimited strings and blank a contact item. Progress
' and failures are reported through PCRM_Status_Handling_Module, and the callers get Boolean
' results rather than exceptions.
Partial Module Outlook_Modules

    ''' <summary>
    ''' Returns a running Outlook application, or a newly launched one when none is running,
    ''' together with its MAPI namespace through the ByRef parameters. The Nothing checks only work
    ''' while bolOnErrorResumeNext turns on On Error Resume Next; without it a GetObject that finds
    ''' no running instance raises to the caller instead of leaving the object Nothing. The result
    ''' is False only when no application object could be obtained.
    ''' </summary>
    Public Function Start_Outlook(ByRef gOutlookApplication As Object, ByRef gOutlookNamespace As Object) As Boolean

        If bolOnErrorResumeNext Then
            On Error Resume Next
        End If

        ' Defaults to success so that reaching the end through the Else branch reports True.
        Start_Outlook = True
        Dim iTryCount As Integer = 0

        If bolOnErrorResumeNext Then
            On Error Resume Next
        End If

        ' With an empty path, GetObject only attaches to an Outlook instance that is already
        ' running and never starts one.
        gOutlookApplication = GetObject(, "Outlook.Application")

        Dim bolIsOutlookAlreadyOpen As Boolean

        If gOutlookApplication Is Nothing Then
            ' Clears the error left by the failed GetObject so that the Err.Description logged
            ' below describes the CreateObject failure instead.
            Err.Clear()
            gOutlookApplication = CreateObject("Outlook.Application")
            bolIsOutlookAlreadyOpen = False
        Else
            bolIsOutlookAlreadyOpen = True
        End If

        If gOutlookApplication Is Nothing Then
            PCRM_Status_Handling_Module("Failed Startup of Outlook Application. Exiting..." & vbCrLf & "Error: " & Err.Description)
            Start_Outlook = False
            Exit Function
        Else
            ' "MAPI" is the only namespace type that Outlook's GetNamespace accepts.
            gOutlookNamespace = gOutlookApplication.GetNamespace("MAPI")
            If gOutlookNamespace Is Nothing Then
                Err.Clear()
                Resume Next
                PCRM_Status_Handling_Module("Failed to Obtain Outlook Namespace. Exiting...")
                Start_Outlook = False
                Exit Function
            End If
            Err.Clear()
        End If


    End Function

    ''' <summary>
    ''' Forwards the profile, password, Exchange mailbox, server, Exchange password and transport of
    ''' the user at iUserIndex. There is no error handler, so an index outside
    ''' User_Database_Settings raises to the caller.
    ''' </summary>
    Public Function Start_RDO_Session_By_User_Index(ByVal iUserIndex As Integer) As Boolean

        Return Start_RDO_Session(User_Database_Settings(iUserIndex).strProfileName, User_Database_Settings(iUserIndex).strProfilePassword, User_Database_Settings(iUserIndex).strExchangeUserName, User_Database_Settings(iUserIndex).strExchangeServerName, User_Database_Settings(iUserIndex).strExchangePassword, User_Database_Settings(iUserIndex).iOutlookOrExchange)

    End Function

    ''' <summary>
    ''' Leaves the shared RDOSession ready for one user and returns True when it is usable. A
    ''' session that already exists is logged off and released, or only dropped, before a fresh one
    ''' is created. For the Outlook transport, a running Outlook makes the new session share that
    ''' Outlook's MAPI session. Without a running Outlook, the new session logs on itself through
    ''' the method chosen by iTransport. The other transports refuse to run while Outlook is open.
    ''' The result comes from RDOSession.LoggedOn, or is True outright on the shared-session path.
    ''' </summary>
    Public Function Start_RDO_Session(strProfileName As String, strProfilePassword As String, strExchangeMailbox As String, strExchangeServer As String, strExchangePassword As String, iTransport As Transport_Options) As Boolean

        ' Reset on every call so that the flag reflects only this call's check for a running
        ' Outlook.
        bolOutlookRunning = False

        If iTransport = Transport_Options.Outlook Then
            PCRM_Status_Handling_Module("Starting Outlook Session for Profile: " & strProfileName)
        Else
            PCRM_Status_Handling_Module("Starting Exchange Session for Mailbox: " & strExchangeMailbox & ", on Server: " & strExchangeServer)
        End If

        ' From here on, failing COM calls do not throw. The code checks Err.Number, Nothing
        ' references and LoggedOn instead, so a step that fails simply leaves its object unset.
        On Error Resume Next

        Err.Clear()

        Dim outlook_session As Object

        If Current_Database_Settings.bolDebugUsernameEmail Then
            PCRM_Status_Handling_Module("Start RDO Session: 001")
        End If

        ' iError_At is a breadcrumb that records the last step reached. It is included in the
        ' "Error E3" message, so each new step updates it before doing its work.
        Dim iError_At As String
        Dim bolCreateRDOSession As Boolean

        ' On the first call there is no session yet, so one is created straight away.
        If RDOSession Is Nothing Then
            iError_At = "SRDOS 0001"
            If Current_Database_Settings.bolDebugUsernameEmail Then
                PCRM_Status_Handling_Module("Start RDO Session: 002")
            End If
            bolCreateRDOSession = Create_RDO_Session(iTransport)
            If Current_Database_Settings.bolDebugUsernameEmail Then
                PCRM_Status_Handling_Module("Start RDO Session: 002a")
            End If
        Else
            If Current_Database_Settings.bolDebugUsernameEmail Then
                PCRM_Status_Handling_Module("Start RDO Session: 003")
            End If
            iError_At = "SRDOS 0002"
            ' For any transport with a nonzero value, the old session is logged off and its COM
            ' object released before it is replaced. For value zero, the release depends on
            ' bolLeaveOutlookOpen.
            If iTransport > 0 Then
                If Current_Database_Settings.bolDebugUsernameEmail Then
                    PCRM_Status_Handling_Module("Start RDO Session: 003-10")
                End If
                If RDOSession IsNot Nothing Then
                    If RDOSession.LoggedOn Then
                        RDOSession.Logoff()
                    End If
                End If
                If Current_Database_Settings.bolDebugUsernameEmail Then
                    PCRM_Status_Handling_Module("Start RDO Session: 003-11")
                End If
                Release_Com_Object(RDOSession)
                If Current_Database_Settings.bolDebugUsernameEmail Then
                    PCRM_Status_Handling_Module("Start RDO Session: 003-12")
                End If
                RDOSession = Nothing
                If Current_Database_Settings.bolDebugUsernameEmail Then
                    PCRM_Status_Handling_Module("Start RDO Session: 005")
                End If
                bolCreateRDOSession = Create_RDO_Session(iTransport)
                If Current_Database_Settings.bolDebugUsernameEmail Then
                    PCRM_Status_Handling_Module("Start RDO Session: 006")
                End If
            Else
                iError_At = "SRDOS 0003"
                If Current_Database_Settings.bolDebugUsernameEmail Then
                    PCRM_Status_Handling_Module("Start RDO Session: 003-13")
                End If
                ' When Outlook is to be left open, the COM object is not released and only this
                ' reference is dropped below.
                If Not bolLeaveOutlookOpen Then
                    Release_Com_Object(RDOSession)
                End If
                If Current_Database_Settings.bolDebugUsernameEmail Then
                    PCRM_Status_Handling_Module("Start RDO Session: 003-14")
                End If
                RDOSession = Nothing
                If Current_Database_Settings.bolDebugUsernameEmail Then
                    PCRM_Status_Handling_Module("Start RDO Session: 003-15")
                End If
                bolCreateRDOSession = Create_RDO_Session(iTransport)
                If Current_Database_Settings.bolDebugUsernameEmail Then
                    PCRM_Status_Handling_Module("Start RDO Session: 003-16")
                End If
            End If

        End If

        If Current_Database_Settings.bolDebugUsernameEmail Then
            PCRM_Status_Handling_Module("Start RDO Session: 004")
        End If
        iError_At = "SRDOS 0004"
        ' Create_RDO_Session has already logged why creation failed, so the function just returns
        ' False.
        If Not bolCreateRDOSession Then
            Start_RDO_Session = False
            Exit Function
        End If

        If Current_Database_Settings.bolDebugUsernameEmail Then
            PCRM_Status_Handling_Module("Start RDO Session: 007")
        End If
        iError_At = "SRDOS 0005"
        ' For the Outlook transport, a running Outlook is not an error. It sends the code to the
        ' final Else branch, where the session attaches to Outlook's own MAPI session instead of
        ' logging on.
        If iTransport = Transport_Options.Outlook Then
            iError_At = "SRDOS 0006"
            outlook_session = GetObject(, "Outlook.Application")
            iError_At = "SRDOS 0007"
            If outlook_session Is Nothing Then
                iError_At = "SRDOS 0008"
                Err.Clear()
                bolOutlookRunning = False
            Else
                iError_At = "SRDOS 0009"
                bolOutlookRunning = True
            End If
        Else
            iError_At = "SRDOS 0010"
            If Current_Database_Settings.bolDebugUsernameEmail Then
                PCRM_Status_Handling_Module("Start RDO Session: 009")
            End If
            ' Exchange-based transports log on to the mailbox directly and require Outlook to be
            ' closed, so a running instance ends the call with False.
            outlook_session = GetObject(, "Outlook.Application")
            If outlook_session IsNot Nothing Then
                PCRM_Status_Handling_Module("ERROR: Outlook must be closed when synchronizing users with Exchange Server Settings.")
                Start_RDO_Session = False
                Exit Function
            End If
        End If

        If Current_Database_Settings.bolDebugUsernameEmail Then
            PCRM_Status_Handling_Module("Start RDO Session: 008")
        End If
        iError_At = "SRDOS 0011"

        If Not bolOutlookRunning Then
            ' Only a session that is already logged on reaches this block. Reading ProfileName
            ' below tests whether that session still answers.
            If RDOSession.LoggedOn Then
                iError_At = "SRDOS 0012"

                If Current_Database_Settings.bolDebugUsernameEmail Then
                    PCRM_Status_Handling_Module("Start RDO Session: 0011")
                End If

                If iTransport = Transport_Options.Outlook Then

                    On Error Resume Next
                    iError_At = "SRDOS 0013"
                    Dim OutlookProfileName As String = RDOSession.ProfileName

                    ' A failed ProfileName read means the session is unusable, so it is logged
                    ' off, dropped and recreated, and the check for Outlook is repeated. The
                    ' repeated check updates bolOutlookRunning for later callers, but this call
                    ' still continues with the direct logon below.
                    If Err.Number Then
                        Err.Clear()
                        If RDOSession.LoggedOn Then
                            RDOSession.Logoff()
                        End If
                        RDOSession = Nothing
                        Err.Clear()
                        bolCreateRDOSession = Create_RDO_Session(iTransport)
                        If Not bolCreateRDOSession Then
                            PCRM_Status_Handling_Module("Error at 2 on creating RDO Session. Error: " & Err.Description)
                            Start_RDO_Session = False
                            Exit Function
                        End If

                        iError_At = "SRDOS 0014"
                        outlook_session = GetObject(, "Outlook.Application")
                        If outlook_session Is Nothing Then
                            ' ... there is no running instance
                            Err.Clear()
                            bolOutlookRunning = False
                        Else
                            bolOutlookRunning = True
                        End If

                        iError_At = "SRDOS 0015"
                    Else
                        iError_At = "SRDOS 0016"
                        ' A session already logged on to the requested profile is reused and the
                        ' function returns at once. A different profile is logged off so that the
                        ' Logon below can switch profiles.
                        If RDOSession.ProfileName = strProfileName Then
                            Start_RDO_Session = True
                            Exit Function
                        Else
                            If RDOSession.LoggedOn Then
                                RDOSession.Logoff()
                            End If
                        End If
                    End If

                End If

            End If

            iError_At = "SRDOS 0017"

            Err.Clear()
            ' Outlook logs on by profile name and password. Office_365_With_Outlook and
            ' Exchange_Hosted both use the hosted mailbox logon with a password, and
            ' Exchange_Native uses only the mailbox and server. Any other value is rejected with
            ' False.
            Select Case iTransport

                Case Sync_SVC.Transport_Options.Outlook
                    iError_At = "SRDOS 0017-1"
                    RDOSession.Logon(strProfileName, strProfilePassword, False, False)

                Case Sync_SVC.Transport_Options.Office_365_With_Outlook
                    If Current_Database_Settings.bolDebugUsernameEmail Then
                        PCRM_Status_Handling_Module("Start RDO Session: 0012")
                    End If
                    iError_At = "SRDOS 0017-3"
                    RDOSession.LogonHostedExchangeMailbox(strExchangeMailbox, strExchangeServer, strExchangePassword)

                    If Current_Database_Settings.bolDebugUsernameEmail Then
                        PCRM_Status_Handling_Module("Start RDO Session: 0013")
                    End If

                Case Sync_SVC.Transport_Options.Exchange_Native

                    iError_At = "SRDOS 0017-2"

                    If Current_Database_Settings.bolDebugUsernameEmail Then
                        PCRM_Status_Handling_Module("Start RDO Session: 0014")
                    End If

                    RDOSession.LogonExchangeMailbox(strExchangeMailbox, strExchangeServer)

                    If Current_Database_Settings.bolDebugUsernameEmail Then
                        PCRM_Status_Handling_Module("Start RDO Session: 0015")
                    End If

                Case Sync_SVC.Transport_Options.Exchange_Hosted
                    iError_At = "SRDOS 0017-3"
                    If Current_Database_Settings.bolDebugUsernameEmail Then
                        PCRM_Status_Handling_Module("Start RDO Session: 0016")
                    End If
                    RDOSession.LogonHostedExchangeMailbox(strExchangeMailbox, strExchangeServer, strExchangePassword)

                    If Current_Database_Settings.bolDebugUsernameEmail Then
                        PCRM_Status_Handling_Module("Start RDO Session: 0017")
                    End If

                Case Else
                    iError_At = "SRDOS 0017-5"
                    PCRM_Status_Handling_Module("Error on Start_RDO_Session. Incorrect Exchange option: " & iTransport)
                    Start_RDO_Session = False
                    Exit Function
            End Select
            ' Only this one error code gets a second attempt, made once after pause_time with a
            ' value of 5 and using the same logon call for the transport. If the second attempt
            ' fails, the error reaches the general check below.
            If Err.Number = -2147220479 Then
                ' Multiple calls to RDOSession.Logon in separate processes will generate a failure and the error -2147220479
                ' When this error occurs, you need to add a delay
                Err.Clear()
                Dim iTempPause As Integer = 5
                pause_time(iTempPause)
                Select Case iTransport

                    Case Sync_SVC.Transport_Options.Outlook
                        iError_At = "SRDOS 0017-1"
                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            PCRM_Status_Handling_Module("Start RDO Session: 0018")
                        End If
                        RDOSession.Logon(strProfileName, strProfilePassword, False, False)
                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            PCRM_Status_Handling_Module("Start RDO Session: 0019")
                        End If

                    Case Sync_SVC.Transport_Options.Office_365_With_Outlook
                        iError_At = "SRDOS 0017-3"
                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            PCRM_Status_Handling_Module("Start RDO Session: 0020")
                        End If

                        RDOSession.LogonHostedExchangeMailbox(strExchangeMailbox, strExchangeServer, strExchangePassword)

                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            PCRM_Status_Handling_Module("Start RDO Session: 0021")
                        End If

                    Case Sync_SVC.Transport_Options.Exchange_Native
                        iError_At = "SRDOS 0017-2"
                        RDOSession.LogonExchangeMailbox(strExchangeMailbox, strExchangeServer)

                    Case Sync_SVC.Transport_Options.Exchange_Hosted
                        iError_At = "SRDOS 0017-3"
                        RDOSession.LogonHostedExchangeMailbox(strExchangeMailbox, strExchangeServer, strExchangePassword)

                End Select
            End If
            ' Any error that is left is logged with its breadcrumb and then cleared. Success is
            ' not decided by the error but by LoggedOn below.
            If Err.Number Then
                PCRM_Status_Handling_Module("Error E3: at: " & iError_At & " on Start RDO Session: Error: " & Err.Description)
                Err.Clear()
            End If

            iError_At = "SRDOS 0018"

            If Current_Database_Settings.bolDebugUsernameEmail Then
                PCRM_Status_Handling_Module("Start RDO Session: 0022")
            End If

            ' LoggedOn decides the result, so a logon call that failed quietly still returns
            ' False.
            If RDOSession.LoggedOn Then
                Start_RDO_Session = True
                PCRM_Status_Handling_Module("Succeeded Login to Exchange.")
            Else
                Start_RDO_Session = False
                PCRM_Status_Handling_Module("Failed Login to Exchange")
            End If

            iError_At = "SRDOS 0019"

        Else

            iError_At = "SRDOS 0020"

            If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Start RDO Session: Connected with the Outlook Transport.")
            ' Giving the running Outlook's MAPIOBJECT to the session makes RDO work inside the
            ' session Outlook already has open, with no separate logon. The result is True without
            ' checking LoggedOn.
            RDOSession.MAPIOBJECT = outlook_session.Session.MAPIOBJECT

            If Current_Database_Settings.bolDebugUsernameEmail Then
                PCRM_Status_Handling_Module("Start RDO Session: 0023")
            End If

            Start_RDO_Session = True

        End If

    End Function

    ''' <summary>
    ''' The old reference is dropped first so that a failed CreateObject leaves RDOSession as
    ''' Nothing rather than the previous session. The error handler logs the failure and returns
    ''' False, and the transport argument plays no part in creation.
    ''' </summary>
    Public Function Create_RDO_Session(iOutlookExchangeOption As Transport_Options) As Boolean

        On Error GoTo Error_Routine

        RDOSession = Nothing
        RDOSession = CreateObject("pcrmx64v61.pcrmx64v61RDOSession")

        Create_RDO_Session = True

Exit_Routine:
        Exit Function

Error_Routine:

        PCRM_Status_Handling_Module("Failed to Create RDO Session on Background Process. Error: " & Err.Description)
        Err.Clear()
        Create_RDO_Session = False
        Resume Exit_Routine

    End Function

    ''' <summary>
    ''' Creates the MAPI utilities COM object into the ByRef argument. If that fails, the handler
    ''' logs the error and returns False, and the argument is left unassigned by this call.
    ''' </summary>
    Public Function Create_RDO_Mapi_Utils(iOutlookExchangeOption As Transport_Options, ByRef rdoMapiUtils As Object) As Boolean

        On Error GoTo Error_Routine

        rdoMapiUtils = CreateObject("pcrmx64v61.pcrmx64v61MapiUtils")

        Create_RDO_Mapi_Utils = True

Exit_Routine:
        Exit Function

Error_Routine:

        PCRM_Status_Handling_Module("Failed to Create RDO Mapi Utils on Background Process. Error: " & Err.Description)
        Err.Clear()
        Create_RDO_Mapi_Utils = False
        Resume Exit_Routine

    End Function

    ''' <summary>
    ''' Creates the MAPI table COM object into the ByRef argument, using the same pattern of logging
    ''' and returning False on failure.
    ''' </summary>
    Public Function Create_RDO_Mapi_Tables(iOutlookExchangeOption As Transport_Options, ByRef rdoMapiTable As Object) As Boolean

        On Error GoTo Error_Routine
        rdoMapiTable = CreateObject("pcrmx64v61.pcrmx64v61MapiTable")

        Create_RDO_Mapi_Tables = True

Exit_Routine:
        Exit Function

Error_Routine:

        PCRM_Status_Handling_Module("Failed to Create RDO Mapi Tables on Background Process. Error: " & Err.Description)
        Err.Clear()
        Create_RDO_Mapi_Tables = False
        Resume Exit_Routine

    End Function

    ''' <summary>
    ''' GetObject raises an error when no Outlook instance is running, and the handler turns that
    ''' into False. When an instance is found, the reference is dropped at once, so the check leaves
    ''' nothing attached.
    ''' </summary>
    Public Function Is_Outlook_Running() As Boolean

        On Error GoTo Error_Routine
        Dim outlook_session As Object
        outlook_session = GetObject(, "Outlook.Application")

        Is_Outlook_Running = True
        outlook_session = Nothing

Exit_Routine:
        Exit Function

Error_Routine:
        Err.Clear()
        Is_Outlook_Running = False
        Resume Exit_Routine
    End Function

    ''' <summary>
    ''' Returns the item at iItem_Number, counting from 1, from a string in which each item follows
    ''' the five-character delimiter "-:::-". Text before the first delimiter is never returned. For
    ''' example, with "A-:::-B-:::-C", item 1 is "B" and item 2 is "C". Asking for more items than
    ''' there are delimiters returns "". Because the loop runs at least once, zero or a negative
    ''' number behaves like 1. On a runtime error the function logs the error and returns Nothing.
    ''' </summary>
    Public Function Get_Item_From_Coded_String(strNodeString As String, ByVal iItem_Number As Integer) As String

        On Error GoTo ErrorRoutine
        Dim iFoundStarting As Integer = 0
        Do
            ' Each pass moves to the next delimiter. In the example, the first pass finds position
            ' 2 and the second finds position 8, and the loop stops early when a search returns 0.
            iFoundStarting = InStr(iFoundStarting + 1, strNodeString, "-:::-", vbBinaryCompare)
            iItem_Number = iItem_Number - 1
        Loop While iItem_Number > 0 And iFoundStarting <> 0

        Dim iFoundEnding As Integer
        ' The item ends at the next delimiter. In the example, item 1 starts at 2 and ends at 8.
        iFoundEnding = InStr(iFoundStarting + 1, strNodeString, "-:::-", vbBinaryCompare)

        Dim strWorkingString As String

        If iFoundStarting = 0 Then
            Return ""
        End If

        If iFoundEnding = 0 Then
            ' The last item has no delimiter after it, so it runs to the end of the string. For
            ' item 2 in the example, the end becomes 13 + 1 = 14.
            iFoundEnding = Len(strNodeString) + 1
        End If

        ' Adding 5 skips the delimiter itself. For item 1 in the example, the length is 8 - 2 - 5
        ' = 1, which gives Mid(s, 7, 1) = "B".
        strWorkingString = Mid(strNodeString, iFoundStarting + 5, iFoundEnding - iFoundStarting - 5)

        Get_Item_From_Coded_String = strWorkingString

Exit_Function:
        Exit Function

ErrorRoutine:

        PCRM_Status_Handling_Module("GIFCS: Error: " & Err.Description)
        Resume Exit_Function

    End Function

    ''' <summary>
    ''' Sets each standard string property of the contact to "" and then removes all of its user
    ''' properties. Any property that cannot be set jumps to the handler. That skips the remaining
    ''' assignments and the removal of user properties, and the error is only logged, not passed
    ''' back to the caller.
    ''' </summary>
    Public Sub Clear_Outlook_Fields(ByRef OutlookContactItem As Redemption.RDOContactItem)

        On Error GoTo ErrorGoTo
        Dim strFieldname As String

        Dim i As Integer

        OutlookContactItem.AssistantName = ""
        OutlookContactItem.AssistantTelephoneNumber = ""
        OutlookContactItem.Business2TelephoneNumber = ""
        OutlookContactItem.BusinessAddress = ""
        OutlookContactItem.BusinessAddressCity = ""
        OutlookContactItem.BusinessAddressCountry = ""
        OutlookContactItem.BusinessAddressPostalCode = ""
        OutlookContactItem.BusinessAddressPostOfficeBox = ""
        OutlookContactItem.BusinessAddressState = ""
        OutlookContactItem.BusinessAddressStreet = ""
        OutlookContactItem.BusinessFaxNumber = ""
        OutlookContactItem.BusinessHomePage = ""
        OutlookContactItem.BusinessTelephoneNumber = ""
        OutlookContactItem.CallbackTelephoneNumber = ""
        OutlookContactItem.CarTelephoneNumber = ""
        OutlookContactItem.Categories = ""
        OutlookContactItem.Children = ""
        OutlookContactItem.Companies = ""
        OutlookContactItem.CompanyMainTelephoneNumber = ""
        OutlookContactItem.CompanyName = ""
        OutlookContactItem.ComputerNetworkName = ""
        OutlookContactItem.CustomerID = ""
        OutlookContactItem.Department = ""
        OutlookContactItem.Email1Address = ""
        OutlookContactItem.Email1AddressType = ""
        OutlookContactItem.Email2Address = ""
        OutlookContactItem.Email2AddressType = ""
        OutlookContactItem.Email3Address = ""
        OutlookContactItem.Email3AddressType = ""
        OutlookContactItem.FileAs = ""
        OutlookContactItem.FirstName = ""
        OutlookContactItem.FTPSite = ""
        OutlookContactItem.FullName = ""
        OutlookContactItem.GovernmentIDNumber = ""
        OutlookContactItem.Hobby = ""
        OutlookContactItem.Home2TelephoneNumber = ""
        OutlookContactItem.HomeAddressStreet = ""
        OutlookContactItem.HomeAddressCity = ""
        OutlookContactItem.HomeAddressCountry = ""
        OutlookContactItem.HomeAddressPostalCode = ""
        OutlookContactItem.HomeAddressPostOfficeBox = ""
        OutlookContactItem.HomeAddressState = ""
        OutlookContactItem.HomeAddressStreet = ""
        OutlookContactItem.HomeFaxNumber = ""
        OutlookContactItem.HomeTelephoneNumber = ""
        OutlookContactItem.Initials = ""
        OutlookContactItem.InternetFreeBusyAddress = ""
        OutlookContactItem.ISDNNumber = ""
        OutlookContactItem.IMAddress = ""
        OutlookContactItem.JobTitle = ""
        OutlookContactItem.Language = ""
        OutlookContactItem.LastName = ""
        OutlookContactItem.MailingAddress = ""
        OutlookContactItem.MailingAddressCity = ""
        OutlookContactItem.MailingAddressCountry = ""
        OutlookContactItem.MailingAddressPostalCode = ""
        OutlookContactItem.MailingAddressPostOfficeBox = ""
        OutlookContactItem.MailingAddressState = ""
        OutlookContactItem.MailingAddressStreet = ""
        OutlookContactItem.ManagerName = ""
        OutlookContactItem.MiddleName = ""
        OutlookContactItem.Mileage = ""
        OutlookContactItem.MobileTelephoneNumber = ""
        OutlookContactItem.NetMeetingAlias = ""
        OutlookContactItem.NetMeetingServer = ""
        OutlookContactItem.NickName = ""
        OutlookContactItem.OfficeLocation = ""
        OutlookContactItem.OrganizationalIDNumber = ""
        OutlookContactItem.OtherAddress = ""
        OutlookContactItem.OtherAddressCity = ""
        OutlookContactItem.OtherAddressCountry = ""
        OutlookContactItem.OtherAddressPostalCode = ""
        OutlookContactItem.OtherAddressPostOfficeBox = ""
        OutlookContactItem.OtherAddressState = ""
        OutlookContactItem.OtherAddressStreet = ""
        OutlookContactItem.OtherTelephoneNumber = ""
        OutlookContactItem.OtherFaxNumber = ""
        OutlookContactItem.PagerNumber = ""
        OutlookContactItem.PersonalHomePage = ""
        OutlookContactItem.PrimaryTelephoneNumber = ""
        OutlookContactItem.Profession = ""
        OutlookContactItem.RadioTelephoneNumber = ""
        OutlookContactItem.ReferredBy = ""
        OutlookContactItem.Spouse = ""
        OutlookContactItem.Subject = ""
        OutlookContactItem.Suffix = ""
        OutlookContactItem.TelexNumber = ""
        OutlookContactItem.Title = ""
        OutlookContactItem.TTYTDDTelephoneNumber = ""
        OutlookContactItem.User1 = ""
        OutlookContactItem.User2 = ""
        OutlookContactItem.User3 = ""
        OutlookContactItem.User4 = ""
        OutlookContactItem.WebPage = ""
        With OutlookContactItem.UserProperties

            ' The upper bound is read once, before the first pass. Removing index 1 each time
            ' works because the collection shrinks and the remaining items move up. With 3
            ' properties, item 1 is removed three times, and with none the loop does not run.
            For i = 1 To .Count
                .Remove(1)
            Next

        End With

ExitGoTo:
        Exit Sub

ErrorGoTo:
        PCRM_Status_Handling_Module("COF: Error " & strFieldname & " " & Err.Description)
        Resume ExitGoTo

    End Sub


End Module
