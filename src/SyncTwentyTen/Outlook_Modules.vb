' Connects the program to Outlook and Exchange through the Redemption RDO objects, and works on
' the items of MAPI folders. Start_RDO_Session, Test_Logon_Into_Outlook and
' Test_Logon_Into_Exchange each replace the shared RDOSession through Create_RDO_Session. They
' then either log that session on to a profile or mailbox, or attach it to the MAPI session of a
' running Outlook; Close_RDO_Session later logs it off and drops it, but only when Outlook is not
' running. The per-item folder routines open a folder by entry and store ID on that session, show
' a fresh shared status form, and walk the items from last to first. Contact values are read by
' field name, and Is_Outlook_Standard_Field routes each name either to a built-in property switch
' or to the item's user properties, with missing values coming back as empty strings.
Imports Redemption
Imports Sync_Twenty_Ten.Database_Access_Routines

Module Outlook_Modules
    ''' <summary>
    ''' Hands back, through its two ByRef arguments, the running Outlook application (or a new one
    ''' when none runs) and its MAPI namespace. GetObject with an empty path only attaches to an
    ''' instance that is already running. When the shared bolOnErrorResumeNext flag is off, a
    ''' GetObject failure is raised to the caller instead of falling through to CreateObject.
    ''' </summary>
    Public Function Start_Outlook(ByRef gOutlookApplication As Object, ByRef gOutlookNamespace As Object) As Boolean
        If bolOnErrorResumeNext Then On Error Resume Next
        Start_Outlook = True
        Dim iIteration As Integer = 0
        Dim bolOutlookAlreadyOpen As Boolean

        If bolOnErrorResumeNext Then On Error Resume Next

        gOutlookApplication = GetObject(, "Outlook.Application")
        If gOutlookApplication Is Nothing Then
            Err.Clear()
            gOutlookApplication = CreateObject("Outlook.Application", "")
            bolOutlookAlreadyOpen = False
        Else
            bolOutlookAlreadyOpen = True
        End If

        ' Nothing at this point means CreateObject failed as well, and Err still holds that
        ' failure for the message.
        If gOutlookApplication Is Nothing Then
            MsgBox("Failed Startup of Outlook Application. Exiting..." & vbNewLine & "Error: " & Err.Description)
            Return False
        Else
            ' The namespace is requested only once an application object exists, so
            ' gOutlookNamespace is left untouched when startup fails.
            gOutlookNamespace = gOutlookApplication.GetNamespace("MAPI")
            If gOutlookNamespace Is Nothing Then
                Err.Clear()
                Resume Next
                MsgBox("Failed to Obtain Outlook Namespace. Exiting...")
                Start_Outlook = False
            Else
                Err.Clear()
            End If
        End If

        Exit Function

    End Function
    ''' <summary>
    ''' Answers whether an Outlook instance is running. GetObject without a path raises an error
    ''' when there is none, and the handler turns that into False. The reference is dropped at once,
    ''' so the check holds nothing open.
    ''' </summary>
    Public Function Is_Outlook_Running() As Boolean
        On Error GoTo Err_Get_Outlook_Running

        Dim oOutlookItemsDelete As Object = GetObject(, "Outlook.Application")
        oOutlookItemsDelete = Nothing

        Is_Outlook_Running = True
Exit_Err_Get_Outlook_Running:
        Exit Function
Err_Get_Outlook_Running:
        Err.Clear()
        Is_Outlook_Running = False
        Resume Exit_Err_Get_Outlook_Running

    End Function
    ''' <summary>
    ''' Prepares the shared RDOSession for one synchronization run and reports whether it can be
    ''' used. Every path through the first block drops any existing session and builds a new one
    ''' with Create_RDO_Session; the old one is logged off first except in Outlook mode. The shared
    ''' bolOutlookRunning then decides between logging the new session on by transport option and
    ''' attaching it to the running Outlook's MAPI session.
    ''' </summary>
    Public Function Start_RDO_Session(ByVal strProfileName As String, ByVal strProfilePassword As String, ByVal strExchangeMailbox As String, ByVal strExchangeServer As String, ByVal strExchangePassword As String, ByVal iOutlookOrExchange As Transport_Options) As Boolean
        ' Reset first so that a flag left over from an earlier run cannot send this run down the
        ' attach branch; only the Outlook transport sets it back to True.
        bolOutlookRunning = False

        ' From here on, failing calls are skipped rather than raised, and the code reads
        ' Err.Number at the points where a failure changes the path.
        On Error Resume Next
        Err.Clear()

        Dim oStores As Object
        Dim bRDOSessionCreated As Boolean
        Dim myOlApp As Object
        Dim strDetail As String

        If RDOSession Is Nothing Then
            strDetail = "SRDOS 0001"
            bRDOSessionCreated = Create_RDO_Session(iOutlookOrExchange)
        Else
            strDetail = "SRDOS 0002"
            ' Exchange-based transports log the old session off before dropping it; the Outlook
            ' transport drops it without a logoff.
            If iOutlookOrExchange <> Transport_Options.Outlook Then
                If RDOSession IsNot Nothing Then
                    If RDOSession.LoggedOn = True Then
                        RDOSession.Logoff()
                    End If
                End If
                RDOSession = Nothing
                bRDOSessionCreated = Create_RDO_Session(iOutlookOrExchange)
            Else
                strDetail = "SRDOS 0003"
                RDOSession = Nothing
                bRDOSessionCreated = Create_RDO_Session(iOutlookOrExchange)
            End If
        End If
        strDetail = "SRDOS 0004"
        ' With no session object there is nothing to log on, so the run stops here with False.
        If bRDOSessionCreated = False Then Return False

        strDetail = "SRDOS 0005"
        ' In Outlook mode the session may share a running Outlook, so Outlook's presence is only
        ' recorded here. Under Resume Next, GetObject leaves myOlApp as Nothing when no instance
        ' runs, and the error is cleared so it is not taken for a later failure.
        If iOutlookOrExchange = Transport_Options.Outlook Then
            strDetail = "SRDOS 0006"
            myOlApp = GetObject(, "Outlook.Application")
            strDetail = "SRDOS 0007"
            If myOlApp Is Nothing Then
                strDetail = "SRDOS 0008"
                Err.Clear()
                bolOutlookRunning = False
            Else
                strDetail = "SRDOS 0009"
                bolOutlookRunning = True
            End If
        Else
            ' Exchange transports need Outlook closed: if an instance is found, the reason is
            ' reported through PCRM_Status_Handling_Module and the run ends with False before any
            ' logon.
            strDetail = "SRDOS 0010"
            myOlApp = GetObject(, "Outlook.Application")
            If myOlApp IsNot Nothing Then
                PCRM_Status_Handling_Module("ERROR: Outlook must be closed when synchronizing users with Exchange Server Settings.", True, 0)
                Start_RDO_Session = False
                Exit Function
            End If
        End If

        strDetail = "SRDOS 0011"
        ' Not attached to Outlook, so the session has to log on by itself.
        If Not bolOutlookRunning Then
            Dim strRDOProfile As String
            ' Applies only when the session already reports a logon and the transport is Outlook,
            ' and reading ProfileName is the probe. If the read errors, the session is rebuilt and
            ' Outlook is checked again. If the name matches strProfileName, the existing logon is
            ' kept and True is returned at once; otherwise the session is logged off so the logon
            ' below opens the requested profile.
            If RDOSession.LoggedOn = True Then
                strDetail = "SRDOS 0012"
                If iOutlookOrExchange = Transport_Options.Outlook Then
                    On Error Resume Next
                    strDetail = "SRDOS 0013"
                    strRDOProfile = RDOSession.ProfileName

                    If Err.Number <> 0 Then
                        Err.Clear()
                        RDOSession.Logoff()
                        RDOSession = Nothing
                        Err.Clear()
                        If Create_RDO_Session(iOutlookOrExchange) = False Then
                            Start_RDO_Session = False
                            Exit Function
                        End If
                        strDetail = "SRDOS 0014"
                        myOlApp = GetObject(, "Outlook.Application")
                        If myOlApp Is Nothing Then
                            Err.Clear()
                            bolOutlookRunning = False
                        Else
                            bolOutlookRunning = True
                        End If
                        strDetail = "SRDOS 0015"
                    Else
                        strDetail = "SRDOS 0016"
                        If RDOSession.ProfileName = strProfileName Then
                            Start_RDO_Session = True
                            Exit Function
                        Else
                            RDOSession.Logoff()
                        End If
                    End If
                End If
            End If

            strDetail = "SRDOS 0017"
            Err.Clear()
            ' Picks the logon call by transport: the Outlook transport uses the profile and its
            ' password, and Exchange_Native uses mailbox and server without a password. Every
            ' other value, including Office_365_With_Outlook, Exchange_Hosted and any unknown
            ' option, uses the hosted logon, which also takes the Exchange password.
            Select Case iOutlookOrExchange
                Case Transport_Options.Outlook
                    RDOSession.Logon(strProfileName, strProfilePassword, False, False)
                Case Transport_Options.Office_365_With_Outlook
                    RDOSession.LogonHostedExchangeMailbox(strExchangeMailbox, strExchangeServer, strExchangePassword)
                Case Transport_Options.Exchange_Native
                    RDOSession.LogonExchangeMailbox(strExchangeMailbox, strExchangeServer)
                Case Transport_Options.Exchange_Hosted
                    RDOSession.LogonHostedExchangeMailbox(strExchangeMailbox, strExchangeServer, strExchangePassword)
                Case Else
                    RDOSession.LogonHostedExchangeMailbox(strExchangeMailbox, strExchangeServer, strExchangePassword)
            End Select

            ' A logon error is reported but does not end the method; the result still comes from
            ' LoggedOn below.
            If Err.Number <> 0 Then
                PCRM_Status_Handling_Module("Start RDO Session: Failed to logon to Exchange Mailbox: " & _
                    strExchangeMailbox & ", " & strExchangeServer & ". Error: " & Err.Description, True, 0)
            End If

            strDetail = "SRDOS 0018"
            If RDOSession.LoggedOn = True Then
                Start_RDO_Session = True
            Else
                Start_RDO_Session = False
            End If
            strDetail = "SRDOS 0019"
        Else
            strDetail = "SRDOS 0020"
            ' Attaches the new RDO session to the MAPI session of the running Outlook instead of
            ' logging on, so the session works with whatever profile Outlook has open and
            ' strProfileName is not checked. An assignment error is reported, yet the method still
            ' returns True.
            RDOSession.MAPIOBJECT = myOlApp.Session.MAPIOBJECT
            If Err.Number <> 0 Then
                PCRM_Status_Handling_Module("Start RDO Session: Error on Mapi Session Assignment. Error: " & Err.Description, True, 0)
            End If
            Start_RDO_Session = True
        End If

    End Function
    ''' <summary>
    ''' Replaces the shared RDOSession with a new session object made from the registered COM class,
    ''' and returns False after reporting when creation throws. Every caller in this module sets
    ''' RDOSession to Nothing before calling, so the forced collection first lets the runtime
    ''' reclaim the wrapper of the session it dropped.
    ''' </summary>
    Public Function Create_RDO_Session(ByVal iOutlookExchangeOption As Transport_Options) As Boolean

        GC.Collect()

        ' This code re-creates the session.
        Try
            ' When creation throws, the assignment never happens and RDOSession keeps the value it
            ' had, which for the callers in this module is Nothing.
            RDOSession =
                CreateObject("pcrmx64v61.pcrmx64v61RDOSession")


        Catch e As Exception
            PCRM_Status_Handling_Module("Failed to Create RDO Session 552-3. Error: " & Err.Description, True, 0)
            Err.Clear()
            Create_RDO_Session = False
            Exit Function
        End Try
        Create_RDO_Session = True

    End Function
    ''' <summary>
    ''' Creates a MAPI utilities object from the same registered COM library and passes it back
    ''' through rdoMapiUtils. The result tells whether creation worked; on failure the ByRef
    ''' argument is left as it was.
    ''' </summary>
    Public Function Create_RDO_Mapi_Utils(ByVal iOutlookExchangeOption As Transport_Options, ByRef rdoMapiUtils As Object) As Boolean
        On Error GoTo Create_RDO_Mapi_Utils_Error

        rdoMapiUtils = CreateObject("pcrmx64v61.pcrmx64v61MapiUtils")

        Create_RDO_Mapi_Utils = True
Create_RDO_Mapi_Utils_End:

        Exit Function

Create_RDO_Mapi_Utils_Error:

        PCRM_Status_Handling_Module("Failed to Create RDO Mapi Utils. Error: " & Err.Description, True, 0)
        Err.Clear()
        Create_RDO_Mapi_Utils = False
        Resume Create_RDO_Mapi_Utils_End

    End Function
    ''' <summary>
    ''' Follows the same pattern as Create_RDO_Mapi_Utils for a MAPI table object, handed back
    ''' through rdoMapiTable with True on success.
    ''' </summary>
    Public Function Create_RDO_Mapi_Tables(ByVal iOutlookExchangeOption As Transport_Options, ByRef rdoMapiTable As Object) As Boolean
        On Error GoTo Create_RDO_Mapi_Tables_Error

        rdoMapiTable = CreateObject("pcrmx64v61.pcrmx64v61MapiTable")


        Create_RDO_Mapi_Tables = True
Create_RDO_Mapi_Tables_End:

        Exit Function

Create_RDO_Mapi_Tables_Error:

        PCRM_Status_Handling_Module("Failed to Create RDO Mapi Utils. Error: " & Err.Description, True, 0)
        Err.Clear()
        Create_RDO_Mapi_Tables = False
        Resume Create_RDO_Mapi_Tables_End


    End Function
    ''' <summary>
    ''' Checks from the settings screen whether the Outlook profile can be opened, first rebuilding
    ''' the shared RDOSession for the transport picked in ComboOutlookOrExchange. Its SelectedIndex
    ''' is passed where a Transport_Options value is expected, so the combo's item order has to
    ''' match that enumeration. A running Outlook cuts the test short: the session attaches to
    ''' Outlook's MAPI session and returns True without comparing profile names.
    ''' </summary>
    Public Function Test_Logon_Into_Outlook(ByVal strProfileName As String, ByVal strProfilePassword As String, ByVal strExchangeServerName As String) As Boolean
        Dim rdoAddressBook As Object
        Dim bResults As Boolean
        Dim rdoTestLogin As Object
        Dim rdoTestMapi As Object
        Dim bolCreateResults As Boolean

        On Error Resume Next
        Err.Clear()
        If RDOSession Is Nothing Then
            ' A failed creation exits here, returning the default False.
            If Create_RDO_Session(frmMainInterface.ComboOutlookOrExchange.SelectedIndex) = False Then Exit Function
        Else
            RDOSession = Nothing
            If Create_RDO_Session(frmMainInterface.ComboOutlookOrExchange.SelectedIndex) = False Then Exit Function
        End If


        ' Any error left over from the session rebuild ends the test with False after it is
        ' reported.
        If Err.Number <> 0 Then
            PCRM_Status_Handling_Module("Error on creating RDO Session. Error: " & Err.Description, True, 0)
            Err.Clear()
            Exit Function
        End If

        If Is_Outlook_Running() Then
            Dim oOutlook As Object
            oOutlook = GetObject(, "Outlook.Application")

            RDOSession.MAPIOBJECT = oOutlook.Session.MAPIOBJECT
            Return True
        End If

        ' A named profile is opened directly and must come back under the same name. A different
        ' name means the logon landed on another open profile, which is reported and fails the
        ' test.
        If Len(strProfileName) > 0 Then
            RDOSession.Logon(strProfileName, strProfilePassword, False, False)

            If RDOSession.ProfileName <> strProfileName Then
                PCRM_Status_Handling_Module("Error on logon to profile name: " & strProfileName & ". An existing Outlook profile is open under " & RDOSession.ProfileName & " and it does not match profile: " & strProfileName & ". If you want to run the user with Outlook Profile: " & strProfileName & " you must close Outlook.Synchronization Aborted.", True, 0)
                Test_Logon_Into_Outlook = False
                Exit Function
            End If
            If RDOSession.LoggedOn = True Then
                Test_Logon_Into_Outlook = True
            Else
                Test_Logon_Into_Outlook = False
            End If
        Else
            ' With no profile name, the logon may show the profile picker. The profile chosen
            ' there is written back to txtOutlookProfile, and bolUserSettingsChanged is set so the
            ' form treats its settings as edited.
            RDOSession.Logon(, , True)

            If RDOSession.LoggedOn = True Then
                If RDOSession.ProfileName <> "" Then
                    frmMainInterface.txtOutlookProfile.Text = RDOSession.ProfileName
                    frmMainInterface.bolUserSettingsChanged = True
                End If

                Test_Logon_Into_Outlook = True
            Else
                Test_Logon_Into_Outlook = False
            End If
        End If

        On Error Resume Next
        If Err.Number = 0 Then Return Test_Logon_Into_Outlook
        Test_Logon_Into_Outlook = False
    End Function
    ''' <summary>
    ''' Checks that an Exchange mailbox can be opened: it rebuilds the shared RDOSession, gives it
    ''' the main form as parent window, and logs on by iExchangeOption, returning the session's
    ''' LoggedOn state. Office_365_With_Outlook and Exchange_Hosted use the hosted logon with the
    ''' password, and Exchange_Native passes only mailbox and server. Any other option skips the
    ''' logon, so the result reflects the fresh session. Each logon sits in its own Try, so a
    ''' failure shows a message and returns the default False.
    ''' </summary>
    Public Function Test_Logon_Into_Exchange(ByVal strUserName As String, ByVal strExchangeServer As String, ByVal strExchangePassword As String, ByVal iExchangeOption As Transport_Options) As Boolean

        Dim bResults As Boolean
        Dim rdoTestLogin As Object

        Err.Clear()

        ' Each status change is followed by DoEvents so the text repaints while the COM calls
        ' below run on the interface thread.
        frmMainInterface.StatusBarPanel1.Text = "Creating RDO Session."
        Application.DoEvents()

        If RDOSession Is Nothing Then
            If Create_RDO_Session(frmMainInterface.ComboOutlookOrExchange.SelectedIndex) = False Then
                MsgBox("Failed to create RDO Session.")
                Exit Function
            End If
        Else
            RDOSession = Nothing
            If Create_RDO_Session(frmMainInterface.ComboOutlookOrExchange.SelectedIndex) = False Then
                MsgBox("Failed to create RDO Session 2.")
                Exit Function
            End If

        End If

        frmMainInterface.StatusBarPanel1.Text = "RDO Session Created."
        Application.DoEvents()


        ' The main form's handle becomes the session's parent window, so any window the logon
        ' raises is owned by that form.
        RDOSession.ParentWindow = frmMainInterface.Handle

        Select Case iExchangeOption
            Case Transport_Options.Office_365_With_Outlook
                frmMainInterface.StatusBarPanel1.Text = "Office 365 With Outlook Logon."
                Application.DoEvents()

                Try
                    RDOSession.LogonHostedExchangeMailbox(strUserName, strExchangeServer, strExchangePassword)

                Catch e As Exception
                    MsgBox("Error on logon to Office 365 Mailbox. Error: " & Err.Description)
                    Err.Clear()
                    Exit Function
                End Try
                frmMainInterface.StatusBarPanel1.Text = "Office 365 Logon Done."
                Application.DoEvents()

            Case Transport_Options.Exchange_Hosted
                Try
                    RDOSession.LogonHostedExchangeMailbox(strUserName, strExchangeServer, strExchangePassword)

                Catch e As Exception
                    MsgBox("Error on logon to Office 365 Mailbox. Error: " & Err.Description)
                    Err.Clear()
                    Exit Function
                End Try
            Case Transport_Options.Exchange_Native
                Try
                    RDOSession.LogonExchangeMailbox(strUserName, strExchangeServer)
                Catch e As Exception
                    MsgBox("Error on logon to Exchange Mailbox. Error: " & Err.Description)
                    Err.Clear()
                    Exit Function
                End Try
        End Select

        If RDOSession.LoggedOn = True Then
            Test_Logon_Into_Exchange = True
        Else
            Test_Logon_Into_Exchange = False
        End If

    End Function
    ''' <summary>
    ''' Returns the piece of a string that follows the iItem_Number-th occurrence of the
    ''' five-character marker -:::-, so text before the first marker is never returned. Each loop
    ''' pass moves M to the next marker and counts iItem_Number down. For a-:::-b-:::-c, item 1
    ''' finds M = 2 and N = 8, so Mid from 7 for 8 - 2 - 5 = 1 gives b. Item 2 reaches M = 8; N is 0
    ''' and becomes 14, which gives c. Item 3 finds no third marker and returns an empty string.
    ''' </summary>
    Public Function Get_Item_From_Coded_String(ByVal strNodeString As String, ByVal iItem_Number As Integer) As String
        On Error GoTo Get_Item_From_Coded_String_Error

        Dim strNodeSeparator As String
        strNodeSeparator = "-:::-"
        'LOOKING FOR string marker item 
        Dim I As Integer
        Dim M As Integer
        M = 0
        Do
            I = M + 1
            M = InStr(I, strNodeString, strNodeSeparator)
            ' The loop body always runs at least once, so an item number of 0 or below behaves
            ' like 1.
            iItem_Number = iItem_Number - 1
        Loop While iItem_Number > 0 And M <> 0

        Dim N As Integer
        N = InStr(M + 1, strNodeString, strNodeSeparator)

        If M = 0 Then
            Get_Item_From_Coded_String = ""
            Exit Function
        Else
            ' The last piece has no closing marker, so its end is taken as one past the string's
            ' length.
            If N = 0 Then N = Len(strNodeString) + 1
            ' M + 5 skips the marker itself; N - M - 5 is the distance to the next marker, less
            ' the marker's length.
            Get_Item_From_Coded_String = Mid(strNodeString, M + 5, N - M - 5)
        End If
Get_Item_From_Coded_String_End:
        Exit Function
Get_Item_From_Coded_String_Error:

        MsgBox("Error: " & Err.Description)
        Resume Get_Item_From_Coded_String_End

    End Function
    ''' <summary>
    ''' Tells Get_Outlook_Contact_Field_Value whether a field name is read as a built-in contact
    ''' property or as a user property, by exact match against a fixed list of names. The list is
    ''' narrower than the one in Get_Outlook_Standard_Field. BillingInformation, FlagStatus,
    ''' Importance, MessageClass, NoAging and Sensitivity are missing from it, so through the router
    ''' those names are looked up as user properties. Any name not listed, including an empty one,
    ''' gives False.
    ''' </summary>
    Public Function Is_Outlook_Standard_Field(ByRef strOutlookField As String) As Boolean

        On Error GoTo Error_Is_Outlook_Standard_Field
        Select Case strOutlookField
            Case "Account"
                Is_Outlook_Standard_Field = True
            Case "Anniversary"
                Is_Outlook_Standard_Field = True
            Case "AssistantName"
                Is_Outlook_Standard_Field = True
            Case "AssistantTelephoneNumber"
                Is_Outlook_Standard_Field = True
            Case "Birthday"
                Is_Outlook_Standard_Field = True
            Case "Body"
                Is_Outlook_Standard_Field = True
            Case "Business2TelephoneNumber"
                Is_Outlook_Standard_Field = True
            Case "BusinessAddress"
                Is_Outlook_Standard_Field = True
            Case "BusinessAddressCity"
                Is_Outlook_Standard_Field = True
            Case "BusinessAddressCountry"
                Is_Outlook_Standard_Field = True
            Case "BusinessAddressPostalCode"
                Is_Outlook_Standard_Field = True
            Case "BusinessAddressPostOfficeBox"
                Is_Outlook_Standard_Field = True
            Case "BusinessAddressState"
                Is_Outlook_Standard_Field = True
            Case "BusinessAddressStreet"
                Is_Outlook_Standard_Field = True
            Case "BusinessFaxNumber"
                Is_Outlook_Standard_Field = True
            Case "BusinessHomePage"
                Is_Outlook_Standard_Field = True
            Case "BusinessTelephoneNumber"
                Is_Outlook_Standard_Field = True
            Case "CallbackTelephoneNumber"
                Is_Outlook_Standard_Field = True
            Case "CarTelephoneNumber"
                Is_Outlook_Standard_Field = True
            Case "Categories"
                Is_Outlook_Standard_Field = True
            Case "Children"
                Is_Outlook_Standard_Field = True
            Case "Companies"
                Is_Outlook_Standard_Field = True
            Case "CompanyMainTelephoneNumber"
                Is_Outlook_Standard_Field = True
            Case "CompanyName"
                Is_Outlook_Standard_Field = True
            Case "ComputerNetworkName"
                Is_Outlook_Standard_Field = True
            Case "CustomerID"
                Is_Outlook_Standard_Field = True
            Case "Department"
                Is_Outlook_Standard_Field = True
            Case "Email1Address"
                Is_Outlook_Standard_Field = True
            Case "Email1AddressType"
                Is_Outlook_Standard_Field = True
            Case "Email2Address"
                Is_Outlook_Standard_Field = True
            Case "Email2AddressType"
                Is_Outlook_Standard_Field = True
            Case "Email3Address"
                Is_Outlook_Standard_Field = True
            Case "Email3AddressType"
                Is_Outlook_Standard_Field = True
            Case "EntryID"
                Is_Outlook_Standard_Field = True
            Case "FileAs"
                Is_Outlook_Standard_Field = True
            Case "FirstName"
                Is_Outlook_Standard_Field = True
            Case "FTPSite"
                Is_Outlook_Standard_Field = True
            Case "FullName"
                Is_Outlook_Standard_Field = True
            Case "Gender"
                Is_Outlook_Standard_Field = True
            Case "GovernmentIDNumber"
                Is_Outlook_Standard_Field = True
            Case "Hobby"
                Is_Outlook_Standard_Field = True
            Case "Home2TelephoneNumber"
                Is_Outlook_Standard_Field = True
            Case "HomeAddress"
                Is_Outlook_Standard_Field = True
            Case "HomeAddressCity"
                Is_Outlook_Standard_Field = True
            Case "HomeAddressCountry"
                Is_Outlook_Standard_Field = True
            Case "HomeAddressPostalCode"
                Is_Outlook_Standard_Field = True
            Case "HomeAddressPostOfficeBox"
                Is_Outlook_Standard_Field = True
            Case "HomeAddressState"
                Is_Outlook_Standard_Field = True
            Case "HomeAddressStreet"
                Is_Outlook_Standard_Field = True
            Case "HomeFaxNumber"
                Is_Outlook_Standard_Field = True
            Case "HomeTelephoneNumber"
                Is_Outlook_Standard_Field = True
            Case "HTMLBody"
                Is_Outlook_Standard_Field = True
            Case "IMAddress"
                Is_Outlook_Standard_Field = True
            Case "Initials"
                Is_Outlook_Standard_Field = True
            Case "InternetFreeBusyAddress"
                Is_Outlook_Standard_Field = True
            Case "ISDNNumber"
                Is_Outlook_Standard_Field = True
            Case "JobTitle"
                Is_Outlook_Standard_Field = True
            Case "Journal"
                Is_Outlook_Standard_Field = True
            Case "Language"
                Is_Outlook_Standard_Field = True
            Case "LastName"
                Is_Outlook_Standard_Field = True
            Case "MailingAddress"
                Is_Outlook_Standard_Field = True
            Case "MailingAddressCity"
                Is_Outlook_Standard_Field = True
            Case "MailingAddressCountry"
                Is_Outlook_Standard_Field = True
            Case "MailingAddressPostalCode"
                Is_Outlook_Standard_Field = True
            Case "MailingAddressPostOfficeBox"
                Is_Outlook_Standard_Field = True
            Case "MailingAddressState"
                Is_Outlook_Standard_Field = True
            Case "MailingAddressStreet"
                Is_Outlook_Standard_Field = True
            Case "ManagerName"
                Is_Outlook_Standard_Field = True
            Case "MiddleName"
                Is_Outlook_Standard_Field = True
            Case "Mileage"
                Is_Outlook_Standard_Field = True
            Case "MobileTelephoneNumber"
                Is_Outlook_Standard_Field = True
            Case "NetMeetingAlias"
                Is_Outlook_Standard_Field = True
            Case "NetMeetingServer"
                Is_Outlook_Standard_Field = True
            Case "NickName"
                Is_Outlook_Standard_Field = True
            Case "OfficeLocation"
                Is_Outlook_Standard_Field = True
            Case "OrganizationalIDNumber"
                Is_Outlook_Standard_Field = True
            Case "OtherAddress"
                Is_Outlook_Standard_Field = True
            Case "OtherAddressCity"
                Is_Outlook_Standard_Field = True
            Case "OtherAddressCountry"
                Is_Outlook_Standard_Field = True
            Case "OtherAddressPostalCode"
                Is_Outlook_Standard_Field = True
            Case "OtherAddressPostOfficeBox"
                Is_Outlook_Standard_Field = True
            Case "OtherAddressState"
                Is_Outlook_Standard_Field = True
            Case "OtherAddressStreet"
                Is_Outlook_Standard_Field = True
            Case "OtherFaxNumber"
                Is_Outlook_Standard_Field = True
            Case "OtherTelephoneNumber"
                Is_Outlook_Standard_Field = True
            Case "PagerNumber"
                Is_Outlook_Standard_Field = True
            Case "PersonalHomePage"
                Is_Outlook_Standard_Field = True
            Case "PrimaryTelephoneNumber"
                Is_Outlook_Standard_Field = True
            Case "Profession"
                Is_Outlook_Standard_Field = True
            Case "RadioTelephoneNumber"
                Is_Outlook_Standard_Field = True
            Case "ReferredBy"
                Is_Outlook_Standard_Field = True
            Case "Spouse"
                Is_Outlook_Standard_Field = True
            Case "Subject"
                Is_Outlook_Standard_Field = True
            Case "Suffix"
                Is_Outlook_Standard_Field = True
            Case "TelexNumber"
                Is_Outlook_Standard_Field = True
            Case "Title"
                Is_Outlook_Standard_Field = True
            Case "TTYTDDTelephoneNumber"
                Is_Outlook_Standard_Field = True
            Case "User1"
                Is_Outlook_Standard_Field = True
            Case "User2"
                Is_Outlook_Standard_Field = True
            Case "User3"
                Is_Outlook_Standard_Field = True
            Case "User4"
                Is_Outlook_Standard_Field = True
            Case "WebPage"
                Is_Outlook_Standard_Field = True
            Case Else
                Is_Outlook_Standard_Field = False

        End Select
Exit_Error_Is_Outlook_Standard_Field:
        Exit Function

Error_Is_Outlook_Standard_Field:
        Is_Outlook_Standard_Field = False
        Resume Exit_Error_Is_Outlook_Standard_Field

    End Function
    ''' <summary>
    ''' Empties the whole folder in one call, or with bolDeleteOnlySynched deletes only the synchronized
    ''' items, so there are no per-item progress updates. Any status form already open is closed,
    ''' and a new one is shown for this run. An empty entry ID returns before any form is touched.
    ''' </summary>
    Public Sub Clean_Items_From_Outlook_Folder(ByVal strEntryID As String, ByVal strStoreID As String, ByRef strFormStatusPanel As String, ByVal bolDeleteOnlySynched As Boolean)
        If Len(strEntryID) = 0 Then Exit Sub
        On Error GoTo Clean_Items_From_Outlook_Folder_Error
        ' frmStatusFormDisplay is shared by all the folder routines in this module; the previous
        ' run's form is closed before a new one replaces the reference.
        If frmStatusFormDisplay IsNot Nothing Then
            frmStatusFormDisplay.Close()
        End If
        frmStatusFormDisplay = New frmStatusForm()
        frmStatusFormDisplay.Show()

        Dim strResults As String
        Dim rdoDeletedItemsFolder As RDOFolder2
        Dim strDetail As String
        Dim iDeleteCounter As Integer
        Dim iItemsCount As Integer

        bolCancelConversion = False
        strDetail = "13950 - Error Mounting Folder"
        ' GetFolderFromID needs both the folder's entry ID and its store ID. A thrown failure
        ' jumps to the error label, and the Nothing test covers a call that returns without a
        ' folder.
        rdoDeletedItemsFolder = RDOSession.GetFolderFromID(strEntryID, strStoreID)
        If rdoDeletedItemsFolder Is Nothing Then
            MsgBox("Error on Mounting Folder. Err: " & Err.Description)
            Exit Sub
        End If
        ' Both counters are still zero here, so the panel first reads Cleaning: 0/0 and keeps that
        ' text until the folder is done.
        strFormStatusPanel = "Cleaning: " & iDeleteCounter & "/" & iItemsCount
        frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Cleaning: " & iDeleteCounter & "/" & iItemsCount
        Application.DoEvents()
        If bolDeleteOnlySynched Then
            ' Only the items the sync stamped with an ACT! ID in BillingInformation are deleted,
            ' from the last to the first.
            With rdoDeletedItemsFolder.Items
                ' Count is read once. Because the loop runs from the last index down, a deletion
                ' only shifts items already visited, and each lower index still points at an item
                ' not yet checked.
                iItemsCount = .Count
                For iDeleteCounter = iItemsCount To 1 Step -1
                    ' Retrieve_Safe_Billing_Information returns an empty string for items that
                    ' lack the property or cannot be read, so those items are kept.
                    If Len(Retrieve_Safe_Billing_Information(.Item(iDeleteCounter))) > 0 Then .Item(iDeleteCounter).Delete()
                Next
            End With
        Else
            ' EmptyFolder clears the folder in one call, whatever marks the items carry.
            rdoDeletedItemsFolder.EmptyFolder()
        End If
        strFormStatusPanel = "Folder Emptied"
        frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Folder Emptied"
        Application.DoEvents()

Cleanup_Cleanup:

        Exit Sub

' Any error after the folder opens, such as a failed deletion, ends the whole clean-up here; items
' already deleted stay deleted.
Clean_Items_From_Outlook_Folder_Error:
        MsgBox("Error on Clean item Mapi Folder. Error: " & Err.Description)
        Resume Cleanup_Cleanup

    End Sub
    ''' <summary>
    ''' Blanks BillingInformation on every item of a folder and saves each item, which clears the
    ''' marks that the selective mode of Clean_Items_From_Outlook_Folder deletes by. It rebuilds the
    ''' shared status form and opens the folder by entry and store ID. It then walks from last to
    ''' first under On Error Resume Next, so an item that cannot be read, changed or saved is
    ''' skipped and the rest still run. An empty entry ID, or a folder that does not open, returns
    ''' without a message.
    ''' </summary>
    Public Sub Clean_BillingInformation_From_Outlook_Folder(ByVal strEntryID As String, ByVal strStoreID As String, ByRef strFormStatusPanel As String)
        If Len(strEntryID) = 0 Then Exit Sub
        On Error GoTo Clean_BillingInformation_From_Outlook_Folder_Error
        If frmStatusFormDisplay IsNot Nothing Then
            frmStatusFormDisplay.Close()
        End If
        frmStatusFormDisplay = New frmStatusForm()
        frmStatusFormDisplay.Show()

        Dim rdoFolderToClean As RDOFolder
        Dim strResults As String
        Dim i As Integer
        Dim iItemsCount As Integer
        Dim rdoDeletedItem As Object
        Dim rdoclean As RDOItems
        Dim strDetail As String

        bolCancelConversion = False

        strDetail = "13950 - Error Mounting Folder"
        rdoFolderToClean = RDOSession.GetFolderFromID(strEntryID, strStoreID)
        If rdoFolderToClean Is Nothing Then
            Exit Sub
        End If

        rdoclean = rdoFolderToClean.Items
        ' An empty folder skips the loop, and the new status form then stays blank.
        If rdoclean.Count > 0 Then
            iItemsCount = rdoclean.Count

            ' Replaces the GoTo handler for the rest of the routine, so the message at the error
            ' label can only come from opening the folder.
            On Error Resume Next
            For i = iItemsCount To 1 Step -1
                ' The panel is refreshed at every fifth index while counting down, total first and
                ' current index second; with 12 items it shows Cleaning: 12/10 and then 12/5.
                If i Mod 5 = 0 Then
                    strFormStatusPanel = "Cleaning: " & iItemsCount & "/" & i
                    frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Cleaning: " & iItemsCount & "/" & i
                    Application.DoEvents()
                End If
                On Error Resume Next
                ' An error still pending at this point is cleared, and the item is passed over for
                ' this pass.
                If Err.Number <> 0 Then
                    Err.Clear()
                Else
                    rdoDeletedItem = rdoclean.Item(i)
                    If Err.Number <> 0 Then
                        Err.Clear()
                    Else
                        rdoDeletedItem.BillingInformation = ""
                        rdoDeletedItem.save()
                    End If
                End If
                ' Clears an error raised by the property write or by Save, so it does not carry
                ' into the next index.
                If Err.Number <> 0 Then
                    Err.Clear()
                End If
            Next
        Else
        End If

Cleanup_Cleanup:

        Exit Sub

Clean_BillingInformation_From_Outlook_Folder_Error:
        MsgBox("Error on Clean Billing Information in Mapi Folder. Error: " & Err.Description)
        Resume Cleanup_Cleanup


    End Sub
    ''' <summary>
    ''' Loads every item in a folder and saves it again without changing anything. It uses the same
    ''' status form, last-to-first walk and per-item error skipping as
    ''' Clean_BillingInformation_From_Outlook_Folder, including its Cleaning label every fifth
    ''' index. Items that fail to load or save are passed over without a message.
    ''' </summary>
    Public Sub Tickle_Outlook_Folder(ByVal strEntryID As String, ByVal strStoreID As String, ByRef strFormStatusPanel As String)
        If Len(strEntryID) = 0 Then Exit Sub
        On Error GoTo Tickle_Outlook_Folder_Error
        If frmStatusFormDisplay IsNot Nothing Then
            frmStatusFormDisplay.Close()
        End If
        frmStatusFormDisplay = New frmStatusForm()
        frmStatusFormDisplay.Show()


        Dim rdoFolderToClean As RDOFolder
        Dim strResults As String
        Dim i As Integer
        Dim iItemsCount As Integer
        Dim rdoDeletedItem As Object
        Dim rdoclean As RDOItems
        Dim strDetail As String

        bolCancelConversion = False

        strDetail = "13950 - Error Mounting Folder"
        rdoFolderToClean = RDOSession.GetFolderFromID(strEntryID, strStoreID)
        If rdoFolderToClean Is Nothing Then
            Exit Sub
        End If

        rdoclean = rdoFolderToClean.Items
        If rdoclean.Count > 0 Then
            iItemsCount = rdoclean.Count

            On Error Resume Next
            For i = iItemsCount To 1 Step -1
                If i Mod 5 = 0 Then
                    strFormStatusPanel = "Cleaning: " & iItemsCount & "/" & i
                    frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Cleaning: " & iItemsCount & "/" & i
                    Application.DoEvents()
                End If
                On Error Resume Next
                If Err.Number <> 0 Then
                    Err.Clear()
                Else
                    rdoDeletedItem = rdoclean.Item(i)
                    If Err.Number <> 0 Then
                        Err.Clear()
                    Else
                        ' No property is changed before this call, so saving is the loop's only
                        ' effect on an item.
                        rdoDeletedItem.save()
                    End If
                End If
                If Err.Number <> 0 Then
                    Err.Clear()
                End If
            Next
        Else
        End If

Cleanup_Cleanup:

        Exit Sub

Tickle_Outlook_Folder_Error:
        MsgBox("Error on Tickle Outlook FOlder. Error: " & Err.Description)
        Resume Cleanup_Cleanup


    End Sub
    ''' <summary>
    ''' Strips a prefix that ends in :: from the subject of every item in a folder, and saves only
    ''' the items it changed. Per-item errors are skipped only when the shared bolOnErrorResumeNext
    ''' flag is on. With the flag off, the GoTo handler stays in force and the first failing item
    ''' ends the run with a message.
    ''' </summary>
    Public Sub Remove_Subject_Line_Modifications(ByVal strEntryID As String, ByVal strStoreID As String, ByRef strFormStatusPanel As String)
        If Len(strEntryID) = 0 Then Exit Sub
        On Error GoTo Remove_Subject_Line_Modifications_Error
        If frmStatusFormDisplay IsNot Nothing Then
            frmStatusFormDisplay.Close()
        End If
        frmStatusFormDisplay = New frmStatusForm()
        frmStatusFormDisplay.Show()


        Dim rdoFolderToClean As Object
        Dim strResults As String
        Dim i As Integer
        Dim iItemsCount As Integer
        Dim rdoDeletedItem As Object
        Dim rdoclean As Object
        Dim rdoFolder As Object
        Dim strDetail As String
        Dim iLeft_Bracket As Integer

        bolCancelConversion = False

        strDetail = "13950 - Error Mounting Folder"
        rdoFolderToClean = RDOSession.GetFolderFromID(strEntryID, strStoreID)
        If rdoFolderToClean Is Nothing Then
            Exit Sub
        End If

        rdoclean = rdoFolderToClean.Items
        If rdoclean.Count > 0 Then
            iItemsCount = rdoclean.Count
            If bolOnErrorResumeNext = True Then On Error Resume Next
            For i = iItemsCount To 1 Step -1
                ' Progress is shown every fifth index, labelled Modifying and counting down as
                ' total/current.
                If i Mod 5 = 0 Then
                    strFormStatusPanel = "Modifying: " & iItemsCount & "/" & i
                    frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Modifying: " & iItemsCount & "/" & i
                    Application.DoEvents()
                End If
                If bolOnErrorResumeNext = True Then On Error Resume Next
                If Err.Number <> 0 Then
                    Err.Clear()
                Else
                    rdoDeletedItem = rdoclean.item(i)
                    If Err.Number <> 0 Then
                        Err.Clear()
                    Else
                        ' InStr finds the first pair of colons, so text is removed only up to that
                        ' pair; a subject without :: is neither changed nor saved.
                        iLeft_Bracket = InStr(rdoDeletedItem.Subject, "::")
                        If iLeft_Bracket > 0 Then
                            ' Keeps the characters after the colons and trims the spaces. For
                            ' ABC:: Meeting, InStr gives 4 and the length is 13, so Right takes 13
                            ' - 4 - 1 = 8 characters, " Meeting", and Trim leaves Meeting. A
                            ' subject made only of the prefix and the colons becomes empty.
                            rdoDeletedItem.subject = Trim(Right(rdoDeletedItem.Subject, Len(rdoDeletedItem.Subject) - iLeft_Bracket - 1))
                            rdoDeletedItem.Save()
                        End If
                    End If
                End If
                If Err.Number <> 0 Then
                    Err.Clear()
                End If
            Next
        Else
        End If

Cleanup_Cleanup:

        Exit Sub

Remove_Subject_Line_Modifications_Error:
        MsgBox("Error on Remove Subject Line Modifications in Mapi Folder. Error: " & Err.Description)
        Resume Cleanup_Cleanup


    End Sub
    ''' <summary>
    ''' Cuts every item's body back to the part before the notes marker and saves it, using
    ''' Retrieve_Note_From_Body_Text with the marker typed into the main form's txtNotesMarker. The
    ''' result is trimmed and passed through Check_For_Null_String before it is written. Every item
    ''' that loads is saved, whether or not its body held the marker.
    ''' </summary>
    Public Sub Remove_Generated_Text(ByVal strEntryID As String, ByVal strStoreID As String, ByRef strFormStatusPanel As String)
        If Len(strEntryID) = 0 Then Exit Sub
        On Error GoTo Remove_Generated_Text_Error
        If frmStatusFormDisplay IsNot Nothing Then
            frmStatusFormDisplay.Close()
        End If
        frmStatusFormDisplay = New frmStatusForm()
        frmStatusFormDisplay.Show()


        Dim rdoFolderToClean As Object
        Dim strResults As String
        Dim i As Integer
        Dim iItemsCount As Integer
        Dim rdoDeletedItem As Object
        Dim rdoclean As Object
        Dim rdoFolder As Object
        Dim strDetail As String
        Dim iLeft_Bracket As Integer

        bolCancelConversion = False

        strDetail = "13950-23 - Error Mounting Folder"
        rdoFolderToClean = RDOSession.GetFolderFromID(strEntryID, strStoreID)
        If rdoFolderToClean Is Nothing Then
            Exit Sub
        End If

        rdoclean = rdoFolderToClean.Items
        If rdoclean.Count > 0 Then
            iItemsCount = rdoclean.Count
            ' Set regardless of bolOnErrorResumeNext, so per-item errors are skipped here even
            ' when the flag is off; the conditional repeat inside the loop changes nothing in that
            ' case.
            On Error Resume Next
            For i = iItemsCount To 1 Step -1
                If i Mod 5 = 0 Then
                    strFormStatusPanel = "Modifying: " & iItemsCount & "/" & i
                    frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Modifying: " & iItemsCount & "/" & i
                    Application.DoEvents()
                End If
                If bolOnErrorResumeNext = True Then On Error Resume Next
                If Err.Number <> 0 Then
                    Err.Clear()
                Else
                    rdoDeletedItem = rdoclean.item(i)
                    If Err.Number <> 0 Then
                        Err.Clear()
                    Else
                        ' A body made only of spaces and line breaks, or one that starts with the
                        ' marker, comes back empty, so the body is replaced by
                        ' Check_For_Null_String applied to an empty string.
                        rdoDeletedItem.body = Check_For_Null_String(Trim(Retrieve_Note_From_Body_Text(rdoDeletedItem.body,
                            frmMainInterface.txtNotesMarker.Text)))
                        rdoDeletedItem.Save()
                    End If
                End If
                If Err.Number <> 0 Then
                    Err.Clear()
                End If
            Next
        Else
        End If

Cleanup_Cleanup:

        Exit Sub

Remove_Generated_Text_Error:
        MsgBox("Error on Remove Subject Line Modifications in Mapi Folder. Error: " & Err.Description)
        Resume Cleanup_Cleanup

    End Sub
    ''' <summary>
    ''' Returns the text written before the notes marker in a body, or the whole trimmed body when
    ''' no marker is found. The marker search ignores case. For Call back, CR, LF, --- notes ---,
    ''' with the marker --- found at position 12, the first 11 characters are returned untrimmed, so
    ''' the line break stays.
    ''' </summary>
    Public Function Retrieve_Note_From_Body_Text(ByVal strBodyText As String, ByVal strNoteMarker As String) As String
        On Error GoTo Retrieve_Note_From_Body_Text_Error
        Retrieve_Note_From_Body_Text = ""
        Dim strReturned As String
        Dim iMarkerLoc As Integer
        If strBodyText Is Nothing Then Exit Function
        If Len(strBodyText) = 0 Then Exit Function
        ' Spaces, CR and LF are removed only for this emptiness test; the text searched and
        ' returned below is the original body.
        Dim strTempText As String = Replace(strBodyText, vbCr, "")
        strTempText = Replace(strTempText, vbLf, "")
        strTempText = Replace(strTempText, " ", "")
        If strTempText Is Nothing Then Exit Function
        If Len(strTempText) = 0 Then Exit Function
        iMarkerLoc = InStr(strBodyText, strNoteMarker, CompareMethod.Text)
        ' A marker at the very start means no text precedes it, so the result is empty. An empty
        ' strNoteMarker also ends here, because InStr reports position 1 for an empty search
        ' string.
        If iMarkerLoc = 1 Then Exit Function
        If iMarkerLoc = 0 Then
            ' When strNoteMarker is not found, only the first five characters of the marker in
            ' Current_Database_Settings are searched for.
            iMarkerLoc = InStr(strBodyText, Left(Current_Database_Settings.strNotesMarker, 5), CompareMethod.Text)
        End If
        If iMarkerLoc = 1 Then Exit Function
        If iMarkerLoc > 1 Then
            strReturned = Left(strBodyText, iMarkerLoc - 1)
        Else
            strReturned = Trim(strBodyText)
        End If
        Retrieve_Note_From_Body_Text = strReturned
Exit_Get_Note_From_Task:
        Exit Function
Retrieve_Note_From_Body_Text_Error:
        ' The error is reported through PCRM_Status_Handling_Module, and the function returns the
        ' empty string set at entry.
        PCRM_Status_Handling_Module("Error on Retrieve Note From Body Text. Err: " & Err.Description, True, 0)
        Resume Exit_Get_Note_From_Task

    End Function
    ''' <summary>
    ''' Opens a link or file with the shell's default handler. If that throws and bolReportError is
    ''' set, the link is put on the clipboard and instructions for pasting it into a browser are
    ''' shown; with bolReportError off, the failure passes without a message.
    ''' </summary>
    Public Sub Display_HTML_Page(ByVal strHTMLPage_To_Display As String, ByVal bolReportError As Boolean)

        Err.Clear()
        Try
            System.Diagnostics.Process.Start(strHTMLPage_To_Display)
        Catch e As Exception
            Err.Clear()
            If bolReportError = True Then
                Clipboard.Clear()
                Clipboard.SetText(strHTMLPage_To_Display)
                MsgBox("Your Windows security settings disabled our software from opening the link to the online page requested." & vbCrLf & _
                    "The link has been copied to the Windows clipboard. To access the page, do the following:" & vbCrLf & _
                    "    1. Start your Web Browser" & vbCrLf & _
                    "    2. Position the cursor on the links box." & vbCrLf & _
                    "    3. Type Ctrl-V to paste the link to the web browser." & vbCrLf & _
                    "    4. Press Return to go to the selected page." & vbCrLf & _
                    " " & vbCrLf & _
                    "In general, this is caused by an Windows Security System error. You can run this command from the Windows Command line." & vbCrLf & _
                    "We apologize for this error. ")
            End If
        End Try
    End Sub
    Public Sub Open_File_For_Execution(ByVal Filepath As String, ByVal strArguments As String)
        ' This will open a file, rtf, torvolio, JPEG file for execution by windows.
        ' Arguments on torvolio files include the /m argument which makes the macros work.
        ' see http://support.microsoft.com/default.aspx?scid=KB;EN-US;Q120470
        On Error GoTo Open_File_For_Execution_Error
        ' Filepath is started through the shell with strArguments as its command line. On failure,
        ' the path and the arguments, joined by a space, go to the clipboard so the same command
        ' can be run by hand.
        Dim Browser As Process = System.Diagnostics.Process.Start(Filepath, strArguments)
Open_File_For_Execution_End:
        Exit Sub
Open_File_For_Execution_Error:
        Clipboard.Clear()
        Clipboard.SetText(Filepath & " " & strArguments)
        MsgBox("The file: " & Filepath & " failed to open." & vbCrLf & _
            "An error occured. ERROR: " & Err.Description & vbCrLf & _
            "The path has been copied to the Windows clipboard. " & vbCrLf & _
            "In general, this is caused by an Windows Security System error. You can run this command from the Windows Command line." & vbCrLf & _
            "We apologize for this error. ")
        Resume Open_File_For_Execution_End
    End Sub
    ''' <summary>
    ''' Reads one contact value by field name. Names listed by Is_Outlook_Standard_Field go to the
    ''' built-in property switch, and all other names go to the user-property lookup. The interface
    ''' reference is copied into an RDOContactItem variable because both helpers take that type
    ''' ByRef, and the variable is assigned back to myContact afterwards. Either path returns an
    ''' empty string rather than Nothing when a value is missing.
    ''' </summary>
    Public Function Get_Outlook_Contact_Field_Value(ByVal strOutlookFieldName As String, ByRef myContact As IRDOContactItem) As Object
        If Is_Outlook_Standard_Field(strOutlookFieldName) = True Then
            Dim mycontact2 As RDOContactItem
            mycontact2 = myContact
            Get_Outlook_Contact_Field_Value = Get_Outlook_Standard_Field(strOutlookFieldName, mycontact2)
            myContact = mycontact2
        Else
            Dim mycontact2 As RDOContactItem
            mycontact2 = myContact
            Get_Outlook_Contact_Field_Value = Get_Outlook_User_Field(strOutlookFieldName, mycontact2)
            myContact = mycontact2
        End If
    End Function
    ''' <summary>
    ''' Looks up a named user property on a contact and returns its value. It returns an empty
    ''' string when the contact has no user-property collection, the name is not found, or the value
    ''' is Nothing. When DB_Level.iDB_Contacts_Outlook_To_ACT is set, each step is traced through
    ''' PCRM_Status_Handling_Module under the codes GOUF 0000 to GOUF 0004.
    ''' </summary>
    Public Function Get_Outlook_User_Field(ByVal strUserFieldName As String, ByRef myContact As RDOContactItem) As Object
        Dim rdoRecipientProperties As RDOUserProperties
        Dim rdoProperty As RDOUserProperty
        Dim objValue As Object
        Dim strNote As String

        ' Failures fall through from here on. An error reading UserProperties is caught by the Err
        ' check below, and a failed Find leaves rdoProperty as Nothing.
        On Error Resume Next

        rdoRecipientProperties = myContact.UserProperties

        If Err.Number <> 0 Then
            If DB_Level.iDB_Contacts_Outlook_To_ACT = True Then PCRM_Status_Handling_Module("GOUF 0000. Error Retrieving User Properties: " &
                "Err:" & Err.Description, True, 0)

            Err.Clear()
            Return ""
        End If
        If rdoRecipientProperties Is Nothing Then
            If DB_Level.iDB_Contacts_Outlook_To_ACT = True Then PCRM_Status_Handling_Module("GOUF 0001. User Properties is Nothing.", True, 0)

            Get_Outlook_User_Field = ""
            Exit Function
        End If

        rdoProperty = rdoRecipientProperties.Find(strUserFieldName)
        If rdoProperty Is Nothing Then
            If DB_Level.iDB_Contacts_Outlook_To_ACT = True Then PCRM_Status_Handling_Module("GOUF 0002. Did not find user property: " & strUserFieldName, True, 0)
            Return ""
        End If

        If DB_Level.iDB_Contacts_Outlook_To_ACT = True Then PCRM_Status_Handling_Module("GOUF 0003", True, 0)
        objValue = rdoProperty.Value

        ' For a Nothing value, ToString raises an error; under Resume Next the trace call is
        ' skipped, and the function still returns an empty string below.
        If DB_Level.iDB_Contacts_Outlook_To_ACT = True Then PCRM_Status_Handling_Module("GOUF 0004: User Field " & strUserFieldName & "=" & objValue.ToString, True, 0)

Exit_Complete:

        If objValue Is Nothing Then Return ""
        Return objValue
        Get_Outlook_User_Field = ""
        Resume Exit_Complete

    End Function
    ''' <summary>
    ''' Turns a field-like object into a Date: a Nothing object, or a DBNull in its value member,
    ''' gives d_ACT_BeginDate, and anything else is converted from value. The member is reached by
    ''' late binding, so the argument must expose a value property, and a value that cannot become a
    ''' date raises a conversion error to the caller.
    ''' </summary>
    Public Function Check_DBNull_Date_No_Value(ByRef d_Date_To_Test As Object) As Date
        If d_Date_To_Test Is Nothing OrElse IsDBNull(d_Date_To_Test.value) Then
            Check_DBNull_Date_No_Value = d_ACT_BeginDate
        Else
            Check_DBNull_Date_No_Value = d_Date_To_Test.value
        End If

    End Function
    ''' <summary>
    ''' Saves a contact and reports whether the save worked. The message is first fetched from the
    ''' session by the contact's entry ID and the given store ID. If that fetch throws, the outer
    ''' Catch saves ContactItem directly instead. A Save failure on the first path returns False
    ''' without trying that fallback.
    ''' </summary>
    Public Function Save_Contact_Information(ByRef ContactItem As RDOContactItem, ByVal strStoreID As String) As Boolean

        Dim strEntryID As String = ContactItem.EntryID

        Try
            Dim MailItem As RDOContactItem = RDOSession.GetMessageFromID(strEntryID, strStoreID)
            ' After this assignment MailItem refers to the caller's ContactItem, so the Save below
            ' is made on that contact.
            MailItem = ContactItem

            Try
                MailItem.Save()
                ContactItem = MailItem
                Save_Contact_Information = True
            Catch e As Exception
                Save_Contact_Information = False
            End Try
        Catch e As Exception
            Try
                ContactItem.Save()
                Save_Contact_Information = True
            Catch e2 As Exception
                Save_Contact_Information = False

            End Try
        End Try

    End Function
    ''' <summary>
    ''' Reads BillingInformation by late binding from any item object and passes the value through
    ''' Check_For_Null_String. It returns an empty string when the object lacks the property or the
    ''' read fails. Clean_Items_From_Outlook_Folder deletes only the items for which this result is
    ''' not empty.
    ''' </summary>
    Public Function Retrieve_Safe_Billing_Information(ByRef gOutlookObject As Object) As String
        Err.Clear()
        On Error Resume Next
        Dim strTemp As String = gOutlookObject.BillingInformation
        If Err.Number <> 0 Then
            Err.Clear()
            Retrieve_Safe_Billing_Information = ""
            Exit Function
        Else
            Retrieve_Safe_Billing_Information = Check_For_Null_String(strTemp)
        End If
    End Function
    ''' <summary>
    ''' Reads a built-in contact property by name through a fixed Select Case, and returns an empty
    ''' string for a Nothing value or when the read raises. An unknown name shows a message box
    ''' naming the field and returns an empty string. Names routed here by
    ''' Get_Outlook_Contact_Field_Value all appear in this list, so that path never reaches the
    ''' message.
    ''' </summary>
    Public Function Get_Outlook_Standard_Field(ByRef strOutlookField As String, ByRef OutlookContactItem As RDOContactItem) As Object
        Dim vReturn As Object = ""
        Dim bolFound As Boolean = False
        On Error GoTo Error_Get_Outlook_Standard_Field

        Select Case strOutlookField
            Case "Account"
                bolFound = True
                vReturn = OutlookContactItem.Account
            Case "Anniversary"
                bolFound = True
                vReturn = OutlookContactItem.Anniversary
            Case "AssistantName"
                bolFound = True
                vReturn = OutlookContactItem.AssistantName
            Case "AssistantTelephoneNumber"
                bolFound = True
                vReturn = OutlookContactItem.AssistantTelephoneNumber
            Case "BillingInformation"
                bolFound = True
                vReturn = OutlookContactItem.BillingInformation
            Case "Birthday"
                bolFound = True
                vReturn = OutlookContactItem.Birthday
            Case "Body"
                bolFound = True
                vReturn = OutlookContactItem.Body
            Case "BusinessAddress"
                bolFound = True
                vReturn = OutlookContactItem.BusinessAddress
            Case "BusinessAddressCity"
                bolFound = True
                vReturn = OutlookContactItem.BusinessAddressCity
            Case "BusinessAddressCountry"
                bolFound = True
                vReturn = OutlookContactItem.BusinessAddressCountry
            Case "BusinessAddressPostalCode"
                bolFound = True
                vReturn = OutlookContactItem.BusinessAddressPostalCode
            Case "BusinessAddressPostOfficeBox"
                bolFound = True
                vReturn = OutlookContactItem.BusinessAddressPostOfficeBox
            Case "BusinessAddressState"
                bolFound = True
                vReturn = OutlookContactItem.BusinessAddressState
            Case "BusinessAddressStreet"
                bolFound = True
                vReturn = OutlookContactItem.BusinessAddressStreet
            Case "BusinessFaxNumber"
                bolFound = True
                vReturn = OutlookContactItem.BusinessFaxNumber
            Case "BusinessHomePage"
                bolFound = True
                vReturn = OutlookContactItem.BusinessHomePage
            Case "BusinessTelephoneNumber"
                bolFound = True
                vReturn = OutlookContactItem.BusinessTelephoneNumber
            Case "Business2TelephoneNumber"
                bolFound = True
                vReturn = OutlookContactItem.Business2TelephoneNumber
            Case "CallbackTelephoneNumber"
                bolFound = True
                vReturn = OutlookContactItem.CallbackTelephoneNumber
            Case "CarTelephoneNumber"
                bolFound = True
                vReturn = OutlookContactItem.CarTelephoneNumber
            Case "Categories"
                bolFound = True
                vReturn = OutlookContactItem.Categories
            Case "Children"
                bolFound = True
                vReturn = OutlookContactItem.Children
            Case "Companies"
                bolFound = True
                vReturn = OutlookContactItem.Companies
            Case "CompanyMainTelephoneNumber"
                bolFound = True
                vReturn = OutlookContactItem.CompanyMainTelephoneNumber
            Case "CompanyName"
                bolFound = True
                vReturn = OutlookContactItem.CompanyName
            Case "ComputerNetworkName"
                bolFound = True
                vReturn = OutlookContactItem.ComputerNetworkName
            Case "CustomerID"
                bolFound = True
                vReturn = OutlookContactItem.CustomerID
            Case "Department"
                bolFound = True
                vReturn = OutlookContactItem.Department
            Case "Email1Address"
                bolFound = True
                vReturn = OutlookContactItem.Email1Address
            Case "Email1AddressType"
                bolFound = True
                vReturn = OutlookContactItem.Email1AddressType
            Case "Email2Address"
                bolFound = True
                vReturn = OutlookContactItem.Email2Address
            Case "Email2AddressType"
                bolFound = True
                vReturn = OutlookContactItem.Email2AddressType
            Case "Email3Address"
                bolFound = True
                vReturn = OutlookContactItem.Email3Address
            Case "Email3AddressType"
                bolFound = True
                vReturn = OutlookContactItem.Email3AddressType
            Case "EntryID"
                bolFound = True
                vReturn = OutlookContactItem.EntryID
            Case "FileAs"
                bolFound = True
                vReturn = OutlookContactItem.FileAs
            Case "FirstName"
                bolFound = True
                vReturn = OutlookContactItem.FirstName
            ' FlagStatus is accepted but no property is read, so it always returns the empty
            ' string set at the start.
            Case "FlagStatus"
                bolFound = True
            Case "FTPSite"
                bolFound = True
                vReturn = OutlookContactItem.FTPSite
            Case "FullName"
                bolFound = True
                vReturn = OutlookContactItem.FullName
            Case "Gender"
                bolFound = True
                vReturn = OutlookContactItem.Gender
            Case "GovernmentIDNumber"
                bolFound = True
                vReturn = OutlookContactItem.GovernmentIDNumber
            Case "Hobby"
                bolFound = True
                vReturn = OutlookContactItem.Hobby
            Case "Home2TelephoneNumber"
                bolFound = True
                vReturn = OutlookContactItem.Home2TelephoneNumber
            Case "HomeAddress"
                bolFound = True
                vReturn = OutlookContactItem.HomeAddress
            Case "HomeAddressCity"
                bolFound = True
                vReturn = OutlookContactItem.HomeAddressCity
            Case "HomeAddressCountry"
                bolFound = True
                vReturn = OutlookContactItem.HomeAddressCountry
            Case "HomeAddressPostalCode"
                bolFound = True
                vReturn = OutlookContactItem.HomeAddressPostalCode
            Case "HomeAddressPostOfficeBox"
                bolFound = True
                vReturn = OutlookContactItem.HomeAddressPostOfficeBox
            Case "HomeAddressState"
                bolFound = True
                vReturn = OutlookContactItem.HomeAddressState
            Case "HomeAddressStreet"
                bolFound = True
                vReturn = OutlookContactItem.HomeAddressStreet
            Case "HomeFaxNumber"
                bolFound = True
                vReturn = OutlookContactItem.HomeFaxNumber
            Case "HomeTelephoneNumber"
                bolFound = True
                vReturn = OutlookContactItem.HomeTelephoneNumber
            Case "HTMLBody"
                bolFound = True
                vReturn = OutlookContactItem.HTMLBody
            Case "Initials"
                bolFound = True
                vReturn = OutlookContactItem.Initials
            Case "InternetFreeBusyAddress"
                bolFound = True
                vReturn = OutlookContactItem.InternetFreeBusyAddress
            Case "ISDNNumber"
                bolFound = True
                vReturn = OutlookContactItem.ISDNNumber
            Case "IMAddress"
                bolFound = True
                vReturn = OutlookContactItem.IMAddress
            Case "Importance"
                bolFound = True
                vReturn = OutlookContactItem.Importance
            Case "JobTitle"
                bolFound = True
                vReturn = OutlookContactItem.JobTitle
            Case "Journal"
                bolFound = True
                vReturn = OutlookContactItem.Journal
            Case "Language"
                bolFound = True
                vReturn = OutlookContactItem.Language
            Case "LastName"
                bolFound = True
                vReturn = OutlookContactItem.LastName
            Case "MailingAddress"
                bolFound = True
                vReturn = OutlookContactItem.MailingAddress
            Case "MailingAddressCity"
                bolFound = True
                vReturn = OutlookContactItem.MailingAddressCity
            Case "MailingAddressCountry"
                bolFound = True
                vReturn = OutlookContactItem.MailingAddressCountry
            Case "MailingAddressPostalCode"
                bolFound = True
                vReturn = OutlookContactItem.MailingAddressPostalCode
            Case "MailingAddressPostOfficeBox"
                bolFound = True
                vReturn = OutlookContactItem.MailingAddressPostOfficeBox
            Case "MailingAddressState"
                bolFound = True
                vReturn = OutlookContactItem.MailingAddressState
            Case "MailingAddressStreet"
                bolFound = True
                vReturn = OutlookContactItem.MailingAddressStreet
            Case "ManagerName"
                bolFound = True
                vReturn = OutlookContactItem.ManagerName
            Case "MessageClass"
                bolFound = True
                vReturn = OutlookContactItem.MessageClass
            Case "MiddleName"
                bolFound = True
                vReturn = OutlookContactItem.MiddleName
            Case "Mileage"
                bolFound = True
                vReturn = OutlookContactItem.Mileage
            Case "MobileTelephoneNumber"
                bolFound = True
                vReturn = OutlookContactItem.MobileTelephoneNumber
            Case "NetMeetingAlias"
                bolFound = True
                vReturn = OutlookContactItem.NetMeetingAlias
            Case "NetMeetingServer"
                bolFound = True
                vReturn = OutlookContactItem.NetMeetingServer
            Case "NickName"
                bolFound = True
                vReturn = OutlookContactItem.NickName
            Case "NoAging"
                bolFound = True
                vReturn = OutlookContactItem.NoAging
            Case "OfficeLocation"
                bolFound = True
                vReturn = OutlookContactItem.OfficeLocation
            Case "OrganizationalIDNumber"
                bolFound = True
                vReturn = OutlookContactItem.OrganizationalIDNumber
            Case "OtherAddress"
                bolFound = True
                vReturn = OutlookContactItem.OtherAddress
            Case "OtherAddressCity"
                bolFound = True
                vReturn = OutlookContactItem.OtherAddressCity
            Case "OtherAddressCountry"
                bolFound = True
                vReturn = OutlookContactItem.OtherAddressCountry
            Case "OtherAddressPostalCode"
                bolFound = True
                vReturn = OutlookContactItem.OtherAddressPostalCode
            Case "OtherAddressPostOfficeBox"
                bolFound = True
                vReturn = OutlookContactItem.OtherAddressPostOfficeBox
            Case "OtherAddressState"
                bolFound = True
                vReturn = OutlookContactItem.OtherAddressState
            Case "OtherAddressStreet"
                bolFound = True
                vReturn = OutlookContactItem.OtherAddressStreet
            Case "OtherFaxNumber"
                bolFound = True
                vReturn = OutlookContactItem.OtherFaxNumber
            Case "OtherTelephoneNumber"
                bolFound = True
                vReturn = OutlookContactItem.OtherTelephoneNumber
            Case "PagerNumber"
                bolFound = True
                vReturn = OutlookContactItem.PagerNumber
            Case "PersonalHomePage"
                bolFound = True
                vReturn = OutlookContactItem.PersonalHomePage
            Case "PrimaryTelephoneNumber"
                bolFound = True
                vReturn = OutlookContactItem.PrimaryTelephoneNumber
            Case "Profession"
                bolFound = True
                vReturn = OutlookContactItem.Profession
            Case "RadioTelephoneNumber"
                bolFound = True
                vReturn = OutlookContactItem.RadioTelephoneNumber
            Case "ReferredBy"
                bolFound = True
                vReturn = OutlookContactItem.ReferredBy
            Case "Sensitivity"
                bolFound = True
                vReturn = OutlookContactItem.Sensitivity
            Case "Spouse"
                bolFound = True
                vReturn = OutlookContactItem.Spouse
            Case "Subject"
                bolFound = True
                vReturn = OutlookContactItem.Subject
            Case "Suffix"
                bolFound = True
                vReturn = OutlookContactItem.Suffix
            Case "TelexNumber"
                bolFound = True
                vReturn = OutlookContactItem.TelexNumber
            Case "Title"
                bolFound = True
                vReturn = OutlookContactItem.Title
            Case "TTYTDDTelephoneNumber"
                bolFound = True
                vReturn = OutlookContactItem.TTYTDDTelephoneNumber
            Case "User1"
                bolFound = True
                vReturn = OutlookContactItem.User1
            Case "User2"
                bolFound = True
                vReturn = OutlookContactItem.User2
            Case "User3"
                bolFound = True
                vReturn = OutlookContactItem.User3
            Case "User4"
                bolFound = True
                vReturn = OutlookContactItem.User4
            Case "WebPage"
                bolFound = True
                vReturn = OutlookContactItem.WebPage
            Case Else
                bolFound = False
                MsgBox("Cannot find Outlook field: " & strOutlookField)
                Return ""
        End Select
' Normal flow runs straight into this label after the Select, and a Nothing value becomes the
' empty string here.
Exit_Get_Outlook_Standard_Field:
        If vReturn Is Nothing Then
            Return ""
        End If
        Return vReturn

' An error from a property read lands here, and the Resume to the exit label returns the empty
' string.
Error_Get_Outlook_Standard_Field:
        vReturn = ""
        Resume Exit_Get_Outlook_Standard_Field


    End Function
    ''' <summary>
    ''' True when two dates agree down to the minute; seconds and smaller units are ignored. So
    ''' 10:15:05 and 10:15:59 on the same day match, while 10:15:59 and 10:16:00 do not.
    ''' </summary>
    Public Function CompareFullDate(ByVal Date1 As Date, ByVal Date2 As Date) As Boolean
        If DatePart(DateInterval.Year, Date1) <> DatePart(DateInterval.Year, Date2) Then Return False
        If DatePart(DateInterval.Month, Date1) <> DatePart(DateInterval.Month, Date2) Then Return False
        If DatePart(DateInterval.Day, Date1) <> DatePart(DateInterval.Day, Date2) Then Return False
        If DatePart(DateInterval.Hour, Date1) <> DatePart(DateInterval.Hour, Date2) Then Return False
        If DatePart(DateInterval.Minute, Date1) <> DatePart(DateInterval.Minute, Date2) Then Return False

        Return True
    End Function
    ''' <summary>
    ''' True when both dates fall on the same calendar day, whatever their times: 23:59 and 00:01 of
    ''' the same day match, but 23:59 and 00:01 of the next day do not.
    ''' </summary>
    Public Function CompareDateOnly(ByVal Date1 As Date, ByVal Date2 As Date) As Boolean
        If DatePart(DateInterval.Year, Date1) <> DatePart(DateInterval.Year, Date2) Then Return False
        If DatePart(DateInterval.Month, Date1) <> DatePart(DateInterval.Month, Date2) Then Return False
        If DatePart(DateInterval.Day, Date1) <> DatePart(DateInterval.Day, Date2) Then Return False

        Return True
    End Function
    ''' <summary>
    ''' Logs off and releases the shared RDOSession, then sets it to Nothing. While Outlook runs, it
    ''' returns at once and leaves the session as it is, including a session attached to Outlook's
    ''' MAPI session by Start_RDO_Session or Test_Logon_Into_Outlook. The logoff and the release sit
    ''' in separate Try blocks, so a failure in one still lets the other run, and the reference is
    ''' cleared either way.
    ''' </summary>
    Public Sub Close_RDO_Session()
        If Is_Outlook_Running() Then Exit Sub
        If RDOSession Is Nothing Then Exit Sub
        Try
            If RDOSession.LoggedOn = True Then RDOSession.Logoff()
        Catch e As Exception
            Err.Clear()
        End Try
        Try
            Release_Com_Object(RDOSession)
        Catch e As Exception
            Err.Clear()
        End Try
        RDOSession = Nothing

    End Sub
    ''' <summary>
    ''' Finds an SMTP address for a message's sender by trying, in order, the sender's SMTPAddress,
    ''' the SMTPAddress of the party it was sent on behalf of, and SentOnBehalfOfEmailAddress. A
    ''' step that throws, for instance when Sender is Nothing, or that yields an empty string moves
    ''' on to the next. The first result is returned as read and the later ones are trimmed. The
    ''' last step is returned even when it is empty, and only an error there gives the empty string.
    ''' </summary>
    Public Function Get_SMTP_Email_From_Address_From_Email(ByRef gOutlookEmail As RDOMail) As String
        Dim strTemp As String
        Try
            strTemp = gOutlookEmail.Sender.SMTPAddress
            If Len(strTemp) > 0 Then
                Return strTemp
            End If
        Catch e As Exception
            Err.Clear()
        End Try
        Try
            strTemp = gOutlookEmail.SentOnBehalfOf.SMTPAddress
            If Len(strTemp) > 0 Then
                Return Trim(strTemp)
            End If
        Catch e As Exception
            Err.Clear()
        End Try
        Try
            strTemp = gOutlookEmail.SentOnBehalfOfEmailAddress
            Return Trim(strTemp)
        Catch e As Exception
            Err.Clear()
            Return ""
        End Try
    End Function

End Module
