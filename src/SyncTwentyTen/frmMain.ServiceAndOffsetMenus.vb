' Handles a group of main-form events: settings controls that flag edits once startup is over,
' menu items that write numeric offsets and a toggle to the registry through Set_Registry_Data, a
' menu item that copies the sync executables to the next free patch version and records it, and
' test actions against the Act framework and an Outlook profile. The change handlers share
' bolUserSettingsChanged, which they set from Check_If_User_Can_Modify_Settings only while
' GlobalVariables.bolFirstTimeUp is False. The registry entry read with 116 holds the version
' string used in the executable file names and the service name. The calendar test creates an
' activity and then finds it again through Get_Activity_Instance_By_ExternalID.
Imports Microsoft.Win32
Imports System.Management
Imports System.Net.Mail
Imports System.Net.Mime

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Looks up the first instance of an Act activity whose external ID matches and shows a message
    ''' box on both outcomes. When the list is empty, ADL.Item(0) raises an error and the handler
    ''' returns Nothing instead, which is how the calendar test detects a miss; any other failure
    ''' during the lookup also yields Nothing.
    ''' </summary>
    Public Function Get_Activity_Instance_By_ExternalID(ByVal strExternalID As String) As Act.Framework.Activities.Activity

        On Error GoTo Error_Handler

        Dim ADL As Act.Framework.Activities.ActivityList
        Dim strExternalIDArray(0) As String

        Dim TestDelegate As Act.Framework.ActivityAccessors.ActivityAccessor = GlobalVariables.ACTFM.CalendarDelegates.UserAsDelegationGrantor
        strExternalIDArray(0) = strExternalID
        ' The ID is wrapped in a one-element array because the lookup takes an array; the
        ' restriction argument is the enum value 1 cast to FirstInstanceRestriction.
        ADL = GlobalVariables.ACTFM.Activities.GetActivityInstancesByExternalId(strExternalIDArray, CType(1, Act.Framework.Activities.FirstInstanceRestriction))

        If ADL.Count = 0 Then
            MsgBox("No Activities found for ID: " & strExternalID)
        Else
            MsgBox("Found Activity by External ID: " & strExternalID)
        End If

        Return ADL.Item(0)

Exit_Function:

        Exit Function

Error_Handler:
        Get_Activity_Instance_By_ExternalID = Nothing
        Resume Exit_Function
    End Function

    ''' <summary>
    ''' Creates a five-minute call activity starting now, attached to the current user's own contact
    ''' record, saves it under a fresh external ID and then reads it back by that ID. A login is
    ''' tried first only when ACTFM is not set, and the handler stops if that login fails.
    ''' </summary>
    Private Sub MenuItem227_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem227.Click
        'UNDOCUMENTED FEATURE - THIS WILL RUN A CALENDAR TEST for datalayer. 

        If ACTFM Is Nothing Then
            If actLOGIN.ACT_Login_With_Username_And_Password(GlobalVariables.frmMainInterface.txtUsernameLogin.Text, GlobalVariables.frmMainInterface.txtUsernameLogin.Text, GlobalVariables.frmMainInterface.txtACTUserPassword.Text, GlobalVariables.frmMainInterface.txtDatabase.Text, False).bolLoginSuccess = False Then Exit Sub
        End If

        Dim OL_Contact_Record As Act.Framework.Contacts.Contact = Nothing
        Dim Activity_Template As Act.Framework.Activities.ActivityTemplate = Nothing
        Dim ThisEvent As Act.Framework.Activities.Activity = Nothing
        Dim ADL As Act.Framework.Activities.ActivityList = Nothing

        OL_Contact_Record = GlobalVariables.ACTFM.Contacts.GetMyRecord


        Dim ACT_Activity_Type_Phone_Call As Act.Framework.Activities.ActivityType
        ACT_Activity_Type_Phone_Call = GlobalVariables.ACTFM.Activities.GetActivityType(Act.Framework.Activities.StandardActivityType.Call)
        ' The template's fields are all set below and then written by the Update call.
        Activity_Template = GlobalVariables.ACTFM.Activities.CreateActivity(ACT_Activity_Type_Phone_Call)

        Dim Event_Date As DateTime = Now
        Dim IntervalType As DateInterval = DateInterval.Minute


        'Cannot Make an event of 12:00 AM - 12:00 AM on the same day in Act. 
        Activity_Template.Regarding = "1111 Test for ID 1111"
        Activity_Template.StartTime = Event_Date
        Activity_Template.EndTime = DateAdd(IntervalType, 5, Event_Date)

        Dim TestDelegate As Act.Framework.CalendarDelegates.CalendarDelegateGrantor = ACTFM.CalendarDelegates.UserAsDelegationGrantor
        ' The organizer becomes the grantor looked up by the own record's ID, replacing the
        ' default grantor assigned on the line above.
        TestDelegate = GlobalVariables.ACTFM.CalendarDelegates.GetCalendarDelegateGrantorByAccessorId(OL_Contact_Record.ID)
        Activity_Template.Organizer = TestDelegate


        Activity_Template.ActivityContacts.Add(OL_Contact_Record)

        ' Priority is the standard priority whose enum value is 0.
        Dim Event_Priority As Act.Framework.Activities.ActivityPriority = GlobalVariables.ACTFM.Activities.GetActivityPriority(CType(0, Act.Framework.Activities.StandardActivityPriority))
        Activity_Template.Priority = Event_Priority

        Dim New_Activity_External_ID As String
        Dim R As New Random

        ' The parts are joined without padding or separators, e.g. day 7, hour 14, minute 5,
        ' second 9 and random torvolio give "71459123". The random suffix keeps runs in the same second
        ' apart.
        New_Activity_External_ID = DatePart(DateInterval.Day, Now) & DatePart(DateInterval.Hour, Now) & DatePart(DateInterval.Minute, Now) & DatePart(DateInterval.Second, Now) & R.Next

        Activity_Template.ExternalId = New_Activity_External_ID
        ' ExternalId must be set before Update, since the lookup below searches by that ID.
        Activity_Template.Update()

        Dim strExternalID As String
        strExternalID = Activity_Template.ActivityId.ToString

        Dim Test_event As Act.Framework.Activities.Activity = Nothing

        ' A Nothing result here covers both an empty lookup and any error raised inside the
        ' lookup.
        Test_event = Get_Activity_Instance_By_ExternalID(New_Activity_External_ID)

        If Test_event Is Nothing Then
            MsgBox("FAILED TO RETRIEVE ACTIVITY FROM ACT!. !!!!!!!!")
            Exit Sub
        End If


    End Sub

    Private Sub txtParseOpportunityNewProbability_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtParseOpportunityNewProbability.TextChanged
        ' Skipped while bolFirstTimeUp is True so that filling controls at startup does not count
        ' as an edit; afterwards each change re-runs the permission check and stores its result.
        If GlobalVariables.bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    Private Sub txtformOpportunityStartDateOffset_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtformOpportunityStartDateOffset.TextChanged
        If GlobalVariables.bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    Private Sub TabPage1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPage1.Click

    End Sub

    Private Sub chkEnableTimezoneOffset_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTimezoneOffsetEnable.CheckedChanged
        If GlobalVariables.bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    Private Sub txtTimezoneOffsetAct_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTimezoneOffsetAct.TextChanged
        If GlobalVariables.bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    Private Sub txtTimezoneOffsetExchange_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If GlobalVariables.bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    ''' <summary>
    ''' Creates the next patch copy of both sync executables for the stored version and records that
    ''' patch version in the registry. Any error, such as no write access to the home directory or a
    ''' missing source file, lands in the handler and shows the administrator message.
    ''' </summary>
    Private Sub MenuItem228_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem228.Click
        On Error GoTo Error_Handler

        Dim strRegistryVersion, strShortRegistryVersion As String
        Dim intPatchCounter As Integer

        strRegistryVersion = Get_Application_Registry_Data(116)

        ' An empty stored version stops here before any file names are built from it.
        If strRegistryVersion.Length = 0 Then
            MsgBox("Cannot find version number of executable. Please set version number first.")
            Exit Sub
        End If

        ' Builds the major.minor prefix: a two-character version gets ".0" appended, otherwise the
        ' first four characters are kept, e.g. "10" gives "10.0" and "10.1.2" gives "10.1".
        If Len(strRegistryVersion) = 2 Then
            strShortRegistryVersion = strRegistryVersion & ".0"
        Else
            strShortRegistryVersion = Microsoft.VisualBasic.Strings.Left(strRegistryVersion, 4)
        End If

        ' Only the main executable is checked up front; if the service executable is absent, its
        ' copy below raises an error that goes to the handler.
        If System.IO.File.Exists(GlobalVariables.Home_Directory & "torvolio-sync-" & strRegistryVersion & ".exe") = False Then
            MsgBox("Cannot find executable file: " & GlobalVariables.Home_Directory & "torvolio-sync-" & strRegistryVersion & ".exe to copy")
            Exit Sub
        End If

        ' Uses the first patch number from 1 to 100 that has no existing copy; e.g. with 10.1.1
        ' and 10.1.2 present, both executables are copied as 10.1.3. If all 100 exist, nothing is
        ' copied or stored.
        For intPatchCounter = 1 To 100
            If System.IO.File.Exists(GlobalVariables.Home_Directory & "torvolio-sync-" & strShortRegistryVersion & "." & intPatchCounter & ".exe") = False Then
                System.IO.File.Copy(GlobalVariables.Home_Directory & "torvolio-sync-" & strRegistryVersion & ".exe", GlobalVariables.Home_Directory & "torvolio-sync-" & strShortRegistryVersion & "." & intPatchCounter & ".exe", True)
                System.IO.File.Copy(GlobalVariables.Home_Directory & "torvolio-sync-svc-" & strRegistryVersion & ".exe", GlobalVariables.Home_Directory & "torvolio-sync-svc-" & strShortRegistryVersion & "." & intPatchCounter & ".exe", True)
                ' Stored without the .exe suffix, so the next run starts from this patch version;
                ' "10.1.3" is longer than two characters, so its prefix is again "10.1" and the
                ' search continues from there.
                Set_Registry_Data(116, strShortRegistryVersion & "." & intPatchCounter)
                Exit For
            End If
        Next

Exit_Function:
        Exit Sub

Error_Handler:
        MsgBox("Error on setup: Err: " & Err.Description & vbCrLf & "You MUST Run torvolio Sync as Administrator in order to perform this action")
        Resume Exit_Function
    End Sub

    Private Sub MenuItem230_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem230.Click
        Dim strRegistryVersion As String
        ' Reads the same entry that the patch-copy menu item updates, so after a copy this reports
        ' the new patch version.
        strRegistryVersion = Get_Application_Registry_Data(116)
        ' The service name follows the stored version, e.g. "torvolio.Sync.SVC.10.1.2".
        MsgBox("The name of the sync service for this torvolio Sync instance is: torvolio.Sync.SVC." & strRegistryVersion)
    End Sub

    Private Sub chkInboxUseRecipients_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkInboxUseRecipients.CheckedChanged
        If GlobalVariables.bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    Private Sub chkEmailAddContactIfNoMatch_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEmailAddContactIfNoMatch.CheckedChanged
        If GlobalVariables.bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    Private Sub TextBox28_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox28.TextChanged

    End Sub

    ''' <summary>
    ''' Prompts for the reintegration offset in weeks, stores it under registry entry 104 and shows
    ''' the value in the menu text. Cancel or an empty answer fails IsNumeric and shows the message;
    ''' CInt rounds fractions to the nearest even integer, e.g. "2.5" stores 2, and values outside
    ''' the Integer range raise an exception that no handler catches here.
    ''' </summary>
    Private Sub MenuItem232_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem232.Click
        Dim strAnswer As String
        Dim intAnswer As Integer
        Dim objData As Object
        strAnswer = InputBox("Enter the Email Reintegration Time (In Weeks): ", "Enter the Email Re-Integration Time in Weeks")

        If IsNumeric(strAnswer) = True Then
            intAnswer = CInt(strAnswer)
            objData = intAnswer
            Set_Registry_Data(104, objData)
            ' The menu text is built from the value read back out of objData after the registry
            ' call.
            intAnswer = objData
            MenuItem232.Text = "Email Re-Integration Offset (in Weeks): " & intAnswer
        Else
            MsgBox("Please enter a numeric time offset.", MsgBoxStyle.OkOnly, "torvolio Sync")
            Exit Sub
        End If
    End Sub

    Private Sub MenuItem60_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem60.Click

    End Sub

    Private Sub MenuItem233_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem233.Click
        Dim strAnswer As String
        Dim intAnswer As Integer
        Dim objData As Object

        strAnswer = InputBox("Enter the Inbox SentOn Time Offset (In Hours): ", "Enter the Inbox SentOn Time Offset (In Hours)")
        If IsNumeric(strAnswer) = True Then
            intAnswer = CInt(strAnswer)
            ' The sign is dropped so the stored hours are never negative, and the menu shows them
            ' with a leading minus; e.g. "-3" and "3" both store 3 and display "-3".
            intAnswer = Math.Abs(intAnswer)
            objData = intAnswer
            Set_Registry_Data(540, objData)
            intAnswer = objData
            MenuItem233.Text = "Enter the Inbox SentON Time Offset (In Hours): -" & intAnswer
        Else
            MsgBox("Please enter a numeric time offset.", MsgBoxStyle.OkOnly, "torvolio Sync")
            Exit Sub
        End If
    End Sub

    Private Sub MenuItem234_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem234.Click
        Dim strAnswer As String
        Dim intAnswer As Integer
        Dim objData As Object

        ' Same flow as the Inbox offset above, but stored under registry entry 541.
        strAnswer = InputBox("Enter the Sent Items SentOn Time Offset (In Hours): ", "Enter the Sent Items SentOn Time Offset (In Hours)")
        If IsNumeric(strAnswer) = True Then
            intAnswer = CInt(strAnswer)
            intAnswer = Math.Abs(intAnswer)
            objData = intAnswer
            Set_Registry_Data(541, objData)
            intAnswer = objData
            MenuItem234.Text = "Enter the Sent Items SentOn Time Offset (In Hours): -" & intAnswer
        Else
            MsgBox("Please enter a numeric time offset.", MsgBoxStyle.OkOnly, "torvolio Sync")
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Tries to log on to the Outlook profile named in txtOutlookProfile, passing the password box
    ''' value and an empty third argument, and reports the outcome in a message box.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Test Outlook Logon Button

        Dim bolLoginSuccess As Boolean

        bolLoginSuccess = Test_Logon_Into_Outlook(txtOutlookProfile.Text, txtUserProfilePassword.Text, "")

        If bolLoginSuccess = False Then
            MsgBox("Failed to login into profile: " & txtOutlookProfile.Text & ". Either login failed or profile names do not match." & vbCrLf & "In general, this is because you have Outlook open and it points to a different profile than the one you are testing." & vbCrLf & "Exit Outlook and then test again.", MsgBoxStyle.OkOnly, "torvolio Sync")
            Exit Sub
        Else
            MsgBox("Succeeded login into profile: " & txtOutlookProfile.Text & ".", MsgBoxStyle.OkOnly, "torvolio Sync")
            Exit Sub
        End If
    End Sub

    Private Sub Button35_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Exit Sub
    End Sub

    Private Sub MenuItem191_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem191.Click
        Dim objdata As Object
        ' Clicks during startup are ignored entirely, leaving both the check mark and registry
        ' entry 59 unchanged; afterwards each click flips the check mark and writes the new
        ' Boolean to entry 59, so the two stay in step.
        If GlobalVariables.bolFirstTimeUp = False Then
            If MenuItem191.Checked = True Then
                MenuItem191.Checked = False
                objdata = False
                Set_Registry_Data(59, objdata)
            Else
                MenuItem191.Checked = True
                objdata = True
                Set_Registry_Data(59, objdata)
            End If
        End If
    End Sub

    Private Sub TabPage28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPage28.Click

    End Sub

    Private Sub grpParseOpportunityNewContact_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grpParseOpportunityNewContact.Enter

    End Sub

    ''' <summary>
    ''' Sets the selected parsing field's third sub-item (index 2) to the marker "EL10". It needs a
    ''' selected field and a True permission result; during startup the check is not re-run, so the
    ''' last stored bolUserSettingsChanged value decides.
    ''' </summary>
    Private Sub EndOfLinechr10ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EndOfLinechr10ToolStripMenuItem.Click
        If Current_Email_Parsing_Field Is Nothing Then
            MsgBox("You must first select a field.")
            Exit Sub
        End If

        If GlobalVariables.bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
        If bolUserSettingsChanged = False Then Exit Sub
        Current_Email_Parsing_Field.SubItems(2).Text = "EL10"
    End Sub

End Class
