' Holds a Windows form of manual tests for a Redemption RDO session to an Exchange mailbox, plus
' checks against the Act! contact database. Login handlers create the shared RDOSession object
' from the COM class picked in ComboRDOToUse and log it on. Other handlers need that session and
' report when it is missing or not logged on. Button5 (inbox) or PictureBox2 (picked folder) fills
' oInboxFolder, and the appointment and contact tests then write into it. Form values go to
' numbered registry keys: Load reads them all, Button2 writes most, and the recurrence controls
' write as they change.
Imports Act.Framework.Contacts
Imports Act.Shared.Collections
Imports Redemption
Public Class frmExchangeLoginTester

    ''' <summary>
    ''' Target folder shared by the item tests: Button5 sets it to the inbox and PictureBox2 to a
    ''' user-picked folder; Button6 and Button8 add items to whatever it holds last.
    ''' </summary>
    Dim oInboxFolder As RDOFolder
    ''' <summary>
    ''' Cancel flag for the Button14 listing loop, cleared when that loop starts and set by
    ''' Button15.
    ''' </summary>
    Dim bolStopListing As Boolean

    ''' <summary>
    ''' Tests a direct Exchange mailbox logon. Each step first stores a checkpoint label in
    ''' strErrorInfo, so the error handler can report how far it got. If LogonExchangeMailbox
    ''' raises, the box reads "...at ExRDO-5.5: 0005. Error: ..." because 0005 was the last label
    ''' set.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        On Error GoTo ERROR_HANDLER

        Dim strErrorInfo As String

        ' Both branches run the same steps and differ only in the COM ProgID; "RDO Debug" chooses
        ' the debug class, any other text the pcrmx64v61 class.
        Select Case ComboRDOToUse.Text

            Case "RDO Debug"
                strErrorInfo = "ExRDO-5.5: 0001"
                RDOSession = CreateObject("RDODebug64.RDOSession")
                strErrorInfo = "ExRDO-5.5: 0002"
                RDOSession.ParentWindow = Me.Handle
                strErrorInfo = "ExRDO-5.5: 0003"
                If chkCredential1.Checked Then RDOSession.Credentials.Add(txtCred1Server.Text, txtCred1Username.Text, txtCred1Password.Text)
                strErrorInfo = "ExRDO-5.5: 0004"
                If chkCredential2.Checked Then RDOSession.Credentials.Add(txtCred2Server.Text, txtCred2Username.Text, txtCred2Password.Text)
                ' Server credentials and UseROH are set before LogonExchangeMailbox, so the logon
                ' call can use them.
                If chkIncludeServerCredential.Checked Then
                    strErrorInfo = "ExRDO-5.5: 0006"
                    RDOSession.ExchangeConnectionProperties.Credentials_UserName = txtServerCredentialUsername.Text
                    strErrorInfo = "ExRDO-5.5: 0007"
                    RDOSession.ExchangeConnectionProperties.Credentials_Password = txtServerCredentialPassword.Text
                    strErrorInfo = "ExRDO-5.5: 0008"
                    RDOSession.ExchangeConnectionProperties.UseROH = True
                    strErrorInfo = "ExRDO-5.5: 0009"
                End If
                strErrorInfo = "ExRDO-5.5: 0005"
                RDOSession.LogonExchangeMailbox(txtExchangeUsername.Text, txtServerName.Text)
            Case Else
                strErrorInfo = "ExRDO-5.5: 0001"
                ' Only this branch calls pause_time(3) after creating the object and before its
                ' first property set.
                RDOSession = CreateObject("pcrmx64v61.pcrmx64v61RDOSession")
                pause_time(3)
                strErrorInfo = "ExRDO-5.5: 0002"
                RDOSession.ParentWindow = Me.Handle
                strErrorInfo = "ExRDO-5.5: 0003"
                If chkCredential1.Checked Then RDOSession.Credentials.Add(txtCred1Server.Text, txtCred1Username.Text, txtCred1Password.Text)
                strErrorInfo = "ExRDO-5.5: 0004"
                If chkCredential2.Checked Then RDOSession.Credentials.Add(txtCred2Server.Text, txtCred2Username.Text, txtCred2Password.Text)
                If chkIncludeServerCredential.Checked Then
                    strErrorInfo = "ExRDO-5.5: 0006"
                    RDOSession.ExchangeConnectionProperties.Credentials_UserName = txtServerCredentialUsername.Text
                    strErrorInfo = "ExRDO-5.5: 0007"
                    RDOSession.ExchangeConnectionProperties.Credentials_Password = txtServerCredentialPassword.Text
                    strErrorInfo = "ExRDO-5.5: 0008"
                    RDOSession.ExchangeConnectionProperties.UseROH = True
                    strErrorInfo = "ExRDO-5.5: 0009"
                End If
                strErrorInfo = "ExRDO-5.5: 0005"
                RDOSession.LogonExchangeMailbox(txtExchangeUsername.Text, txtServerName.Text)
        End Select

        ' LoggedOn decides the message, so a logon that returns without raising but leaves the
        ' session logged off still shows "Failed Login."
        RDOSession.ParentWindow = Me.Handle
        strErrorInfo = "Ex-5: 0020"
        If RDOSession.LoggedOn = True Then MsgBox("Succeeded Login.") Else MsgBox("Failed Login.")
        strErrorInfo = "Ex-5: 0021"
EXIT_HANDLER:
        Exit Sub

' Shows the last checkpoint label and the COM error text, clears the error, then leaves through
' EXIT_HANDLER; the session object created so far stays in RDOSession.
ERROR_HANDLER:
        MsgBox("Error on Exchange Login Tester at " & strErrorInfo & ". Error: " & Err.Description)
        Err.Clear()
        Resume EXIT_HANDLER

    End Sub

    ''' <summary>
    ''' Opens the RDO folder picker as a smoke test. The chosen folder is kept only in a local and
    ''' is dropped. With On Error Resume Next, a PickFolder failure or a cancel error shows in a
    ''' message box and is then cleared.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        On Error Resume Next
        Dim oFolder As Object

        If RDOSession Is Nothing Then
            MsgBox("You must first start the RDO Session.")
            Exit Sub
        Else
            If RDOSession.LoggedOn = False Then
                MsgBox("RDO Session is nto LoggedON.")
            End If
            oFolder = RDOSession.PickFolder
            If Err.Number <> 0 Then
                MsgBox("Error on Pickfolder: " & Err.Description)
                Err.Clear()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Logs off, releases the COM object and sets RDOSession to Nothing, so later handlers report
    ''' "You must first start the RDO Session." until a login handler runs again.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If RDOSession IsNot Nothing Then
            RDOSession.Logoff()
            Release_Com_Object(RDOSession)
            RDOSession = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Fills the controls from the same registry keys Button2 and the recurrence handlers write.
    ''' Val turns a non-numeric value into 0, and the Try sends an out-of-range index to 0.
    ''' </summary>
    Private Sub frmExchangeLoginTester_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try
            ComboRDOToUse.SelectedIndex = Val(Registry_Routines.Get_Application_Registry_Data(450))
        Catch ex As Exception
            ComboRDOToUse.SelectedIndex = 0
        End Try
        txtServerName.Text = Registry_Routines.Get_Application_Registry_Data(451)
        txtExchangeUsername.Text = Registry_Routines.Get_Application_Registry_Data(452)
        txtServerCredentialUsername.Text = Registry_Routines.Get_Application_Registry_Data(453)
        txtServerCredentialPassword.Text = Registry_Routines.Get_Application_Registry_Data(454)
        Try
            ' The registry string is converted implicitly to Boolean; text such as "True" works,
            ' while an empty or unreadable value throws and is caught as unchecked.
            chkCredential1.Checked = Registry_Routines.Get_Application_Registry_Data(455)
        Catch ex As Exception
            chkCredential1.Checked = False
        End Try
        txtCred1Server.Text = Registry_Routines.Get_Application_Registry_Data(456)
        txtCred1Username.Text = Registry_Routines.Get_Application_Registry_Data(457)
        txtCred1Password.Text = Registry_Routines.Get_Application_Registry_Data(458)
        Try
            chkCredential2.Checked = Registry_Routines.Get_Application_Registry_Data(459)
        Catch ex As Exception
            chkCredential2.Checked = False
        End Try
        txtCred2Server.Text = Registry_Routines.Get_Application_Registry_Data(460)
        txtCred2Username.Text = Registry_Routines.Get_Application_Registry_Data(461)
        txtCred2Password.Text = Registry_Routines.Get_Application_Registry_Data(462)

        ' Setting dRecurDate.Value and ComboRecurTestType.SelectedIndex here can raise their
        ' change handlers, which write the same values straight back to keys 532 and 534.
        If IsDate(Registry_Routines.Get_Application_Registry_Data(532)) Then
            dRecurDate.Value = Registry_Routines.Get_Application_Registry_Data(532)
        Else
            dRecurDate.Value = Now
        End If
        txtRecurExceptionSubject.Text = Registry_Routines.Get_Application_Registry_Data(533)
        If IsNumeric(Registry_Routines.Get_Application_Registry_Data(534)) Then
            ComboRecurTestType.SelectedIndex = Registry_Routines.Get_Application_Registry_Data(534)
        Else
            ComboRecurTestType.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' Saves the login and credential fields to the keys Load reads, then closes the form. The
    ''' recurrence fields are not saved here because their own change handlers already store them.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Registry_Routines.Set_Registry_Data(450, ComboRDOToUse.SelectedIndex)
        Registry_Routines.Set_Registry_Data(451, txtServerName.Text)
        Registry_Routines.Set_Registry_Data(452, txtExchangeUsername.Text)
        Registry_Routines.Set_Registry_Data(453, txtServerCredentialUsername.Text)
        Registry_Routines.Set_Registry_Data(454, txtServerCredentialPassword.Text)
        Registry_Routines.Set_Registry_Data(455, chkCredential1.Checked)
        Registry_Routines.Set_Registry_Data(456, txtCred1Server.Text)
        Registry_Routines.Set_Registry_Data(457, txtCred1Username.Text)
        Registry_Routines.Set_Registry_Data(458, txtCred1Password.Text)
        Registry_Routines.Set_Registry_Data(459, chkCredential2.Checked)
        Registry_Routines.Set_Registry_Data(460, txtCred2Server.Text)
        Registry_Routines.Set_Registry_Data(461, txtCred2Username.Text)
        Registry_Routines.Set_Registry_Data(462, txtCred2Password.Text)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Tests a hosted Exchange logon using the same checkpoint labels as Button7. Unlike Button7,
    ''' it sets the server credentials and UseROH only after LogonHostedExchangeMailbox has
    ''' returned. The result is still judged by LoggedOn.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        On Error GoTo ERROR_HANDLER

        Dim strErrorInfo As String
        Dim RDORoutine As String

        Select Case ComboRDOToUse.Text

            Case "RDO Debug"
                RDORoutine = "RDODebug64.RDOSession"
            Case Else
                RDORoutine = "pcrmx64v61.pcrmx64v61RDOSession"
        End Select

        strErrorInfo = "ExRDO-5.5: 0001"
        RDOSession = CreateObject(RDORoutine)
        strErrorInfo = "ExRDO-5.5: 0002"
        RDOSession.ParentWindow = Me.Handle
        strErrorInfo = "ExRDO-5.5: 0003"
        If chkCredential1.Checked Then RDOSession.Credentials.Add(txtCred1Server.Text, txtCred1Username.Text, txtCred1Password.Text)
        strErrorInfo = "ExRDO-5.5: 0004"
        If chkCredential2.Checked Then RDOSession.Credentials.Add(txtCred2Server.Text, txtCred2Username.Text, txtCred2Password.Text)
        strErrorInfo = "ExRDO-5.5: 0005"
        RDOSession.LogonHostedExchangeMailbox(txtServerName.Text, txtExchangeUsername.Text, txtExchangeHostedPassword.Text)
        If chkIncludeServerCredential.Checked Then
            strErrorInfo = "ExRDO-5.5: 0006"
            RDOSession.ExchangeConnectionProperties.Credentials_UserName = txtServerCredentialUsername.Text
            strErrorInfo = "ExRDO-5.5: 0007"
            RDOSession.ExchangeConnectionProperties.Credentials_Password = txtServerCredentialPassword.Text
            strErrorInfo = "ExRDO-5.5: 0008"
            RDOSession.ExchangeConnectionProperties.UseROH = True
            strErrorInfo = "ExRDO-5.5: 0009"
        End If
        RDOSession.ParentWindow = Me.Handle
        strErrorInfo = "Ex-5: 0020"
        If RDOSession.LoggedOn = True Then MsgBox("Succeeded Login.") Else MsgBox("Failed Login.")
        strErrorInfo = "Ex-5: 0021"
EXIT_HANDLER:
        Exit Sub

ERROR_HANDLER:
        MsgBox("Error on Exchange Login Tester at " & strErrorInfo & ". Error: " & Err.Description)
        Err.Clear()
        Resume EXIT_HANDLER
    End Sub

    ''' <summary>
    ''' Lists the inbox, one message box per item showing subject and sent time. An error while
    ''' showing one item ends the whole handler. An error while enumerating the collection is
    ''' reported once and ends the loop.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click

        If RDOSession Is Nothing Then
            MsgBox("You must first start the RDO Session.")
            Exit Sub
        End If

        Dim oInbox As RDOFolder
        Dim oInboxItem As RDOMail
        If RDOSession.LoggedOn = False Then
            MsgBox("RDO Session is not LoggedON.")
            Exit Sub
        End If

        Try
            oInbox = RDOSession.GetDefaultFolder(rdoDefaultFolders.olFolderInbox)
        Catch ex As Exception
            MsgBox("Error on retrieval of oInboxFolder. " & ex.Message)
            Err.Clear()
            Exit Sub
        End Try

        Try
            For Each oInboxItem In oInbox.Items
                Try
                    MsgBox("oInboxItem. Subject: " & oInboxItem.Subject & ", Sent on: " & oInboxItem.SentOn)
                Catch ex As Exception
                    MsgBox("Error on Printing of oInboxFolder item. " & ex.Message)
                    Err.Clear()
                    Exit Sub

                End Try
            Next
        Catch ex As Exception
            MsgBox("Error on retrieval of oInboxFolder item. " & ex.Message)
            Err.Clear()
        End Try

    End Sub

    ''' <summary>
    ''' Points oInboxFolder at the default inbox so Button6 and Button8 create their items there; if
    ''' retrieval fails, the earlier folder stays in place.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        If RDOSession Is Nothing Then
            MsgBox("You must first start the RDO Session.")
            Exit Sub
        End If

        If RDOSession.LoggedOn = False Then
            MsgBox("RDO Session is not LoggedON.")
            Exit Sub
        End If

        Try
            oInboxFolder = RDOSession.GetDefaultFolder(rdoDefaultFolders.olFolderInbox)

        Catch ex As Exception
            MsgBox("Error on retrieval of oInboxFolder. " & ex.Message)
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user choose a folder to be the target of the item tests and shows its name and
    ''' store name. Under Resume Next a picker error is reported, and the two labels are then read
    ''' from whatever oInboxFolder holds.
    ''' </summary>
    Private Sub PictureBox2_Click(sender As Object, e As EventArgs) Handles PictureBox2.Click
        On Error Resume Next

        If RDOSession Is Nothing Then
            MsgBox("You must first start the RDO Session.")
            Exit Sub
        End If

        If RDOSession.LoggedOn = False Then
            MsgBox("RDO Session is not LoggedON.")
            Exit Sub
        End If

        oInboxFolder = RDOSession.PickFolder
        If Err.Number <> 0 Then
            MsgBox("Error on Pickfolder: " & Err.Description)
            Err.Clear()
        End If

        txtCalendar_Folder.Text = oInboxFolder.Name
        txtCalendarStoreName.Text = oInboxFolder.Store.Name
    End Sub

    ''' <summary>
    ''' Creates an appointment in oInboxFolder running from now to two hours later and saves it. It
    ''' then opens it again by EntryID and the folder's StoreID to show that the stored copy can be
    ''' found. Only the creation step stops on error; later errors pass silently.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        On Error Resume Next
        Dim oRDOAppointment As RDOAppointmentItem

        oRDOAppointment = oInboxFolder.Items.Add(rdoItemType.olAppointmentItem)
        If Err.Number <> 0 Then
            MsgBox("Error on creation. Err: " & Err.Description)
            Err.Clear()
            Exit Sub
        End If

        oRDOAppointment.Start = Now
        oRDOAppointment.End = DateAdd(DateInterval.Hour, 2, Now)
        oRDOAppointment.Subject = "1111 Test at " & Now

        oRDOAppointment.save()

        Dim oRDOObject As Object
        oRDOObject = RDOSession.GetMessageFromID(oRDOAppointment.EntryID, oInboxFolder.StoreID)

        MsgBox("oRDOObject.Subject: " & oRDOObject.subject)

    End Sub


    Private Sub ComboRDOToUse_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboRDOToUse.SelectedIndexChanged

    End Sub

    Private Sub txtExchangeHostedPassword_TextChanged(sender As Object, e As EventArgs) Handles txtExchangeHostedPassword.TextChanged

    End Sub

    ''' <summary>
    ''' Same round trip as Button6 for a contact. The copy read back by EntryID is deleted, so a
    ''' successful run leaves no test contact in the folder.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click

        On Error Resume Next
        Dim oRDOContact As RDOContactItem

        oRDOContact = oInboxFolder.Items.Add(rdoItemType.olContactItem)
        If Err.Number <> 0 Then
            MsgBox("Error on creation. Err: " & Err.Description)
            Err.Clear()
            Exit Sub
        End If

        oRDOContact.FullName = "11111 Test"
        oRDOContact.Email1Address = "1111Test@111Test.com"

        oRDOContact.save()

        Dim oRDOObject As RDOContactItem
        oRDOObject = RDOSession.GetMessageFromID(oRDOContact.EntryID, oInboxFolder.StoreID)

        MsgBox("oRDOObject.Fullname: " & oRDOObject.FullName)
        oRDOObject.Delete()

    End Sub

    Private Sub TabPage3_Click(sender As Object, e As EventArgs) Handles TabPage3.Click

    End Sub

    ''' <summary>
    ''' Each change is written at once, so the recurrence test settings survive without Button2.
    ''' </summary>
    Private Sub dRecurDate_ValueChanged(sender As Object, e As EventArgs) Handles dRecurDate.ValueChanged
        Registry_Routines.Set_Registry_Data(532, dRecurDate.Value)
    End Sub

    Private Sub txtRecurExceptionSubject_TextChanged(sender As Object, e As EventArgs) Handles txtRecurExceptionSubject.TextChanged
        Registry_Routines.Set_Registry_Data(533, txtRecurExceptionSubject.Text)
    End Sub

    Private Sub ComboRecurTestType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboRecurTestType.SelectedIndexChanged
        Registry_Routines.Set_Registry_Data(534, ComboRecurTestType.SelectedIndex)
    End Sub


    ''' <summary>
    ''' Recurrence exception test on the first item of the calendar folder whose IDs are shown on
    ''' frmMainInterface. The folder must hold at least one item, and that item must be recurring.
    ''' The occurrence on dRecurDate is fetched. Test type 0 deletes it and type 1 renames it to the
    ''' exception subject. The master appointment is saved last so the change is stored in the
    ''' series.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click

        If RDOSession Is Nothing Then
            MsgBox("First Start RDO Session.")
            Exit Sub
        End If

        On Error Resume Next

        Dim oCalendarFolder As RDOFolder = RDOSession.GetFolderFromID(frmMainInterface.txtAppointment_EntryID.Text, frmMainInterface.txtAppointment_StoreID.Text)
        If oCalendarFolder.Items.Count = 0 Then
            MsgBox("Calendar folder is zero. Put a single entry into the calendar to test.")
            Exit Sub
        End If

        Dim oRDOAppointment As RDOAppointmentItem = oCalendarFolder.Items.Item(1)

        If oRDOAppointment.IsRecurring = False Then
            MsgBox("The activity has to be recurring to do this test.")
            Exit Sub
        End If
        Dim oRecur As RDORecurrencePattern = oRDOAppointment.GetRecurrencePattern

        On Error Resume Next
        ' GetOccurence raises when the series has no occurrence on that date, so this check stops
        ' the test before the Select acts on an empty result.
        Dim oResult = oRecur.GetOccurence(dRecurDate.Value)
        If Err.Number <> 0 Then
            MsgBox("Error on GetOccurence: " & Err.Description)
            Err.Clear()
            Exit Sub
        End If

        Select Case ComboRecurTestType.SelectedIndex
            Case 0
                ' delete appointment from recurring appointment series
                oResult.delete()

            Case 1
                oResult.Subject = Me.txtRecurExceptionSubject.Text
                oResult.save()
        End Select

        oRDOAppointment.Save()

    End Sub

    ''' <summary>
    ''' Creates a session object only when "RDO Debug" is selected, using the ProgID without the 64
    ''' suffix, and sets the parent window without logging on. For any other selection it does
    ''' nothing.
    ''' </summary>
    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click

        Select Case ComboRDOToUse.Text
            Case "RDO Debug"
                RDOSession = CreateObject("RDODebug.RDOSession")
                RDOSession.ParentWindow = Me.Handle
        End Select
    End Sub

    ''' <summary>
    ''' Logs into Act! with the main form's credentials, shows and logs the total contact count, and
    ''' logs out. It then walks every item of the Outlook contacts folder named on the main form and
    ''' updates the status label on each fifth index. An error at any step shows one message and
    ''' exits. The Act! logout is skipped if the error comes before it.
    ''' </summary>
    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles Button13.Click
        On Error GoTo ERROR_HANDLER
        Dim STR_Username0, STR_Password0, STR_Database0 As String

        STR_Username0 = frmMainInterface.txtUsernameLogin.Text
        STR_Password0 = frmMainInterface.txtACTUserPassword.Text
        STR_Database0 = frmMainInterface.txtDatabase.Text
        ' The status and message output happens only when DB_Level.iDB_Login_And_Database is set.
        If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("Test Login 1", True, 0)
        If DB_Level.iDB_Login_And_Database Then MsgBox("Begin with Login")
        Dim oTempLogin = ACT_Login_With_Username_And_Password(STR_Username0, STR_Username0, STR_Password0, STR_Database0, True)

        Dim objContacts As ContactList = ACTFM.Contacts.GetContacts(Nothing)
        txtTotalActContacts.Text = objContacts.Count
        PCRM_Status_Handling_Module("Total Act! Contacts: " & objContacts.Count, True, 0)
        Logout_From_ACTFM()

        ' on the outlook side of things, 
        Dim oContactsFolder As RDOFolder = RDOSession.GetFolderFromID(frmMainInterface.txtContactsEntryID.Text, frmMainInterface.txtContactsStoreID.Text)
        Dim oContact As RDOContactItem
        Dim I, J As Integer
        J = 0
        For I = 1 To oContactsFolder.Items.Count

            oContact = oContactsFolder.Items.Item(I)
            J = J + 1
            If I Mod 5 = 0 Then ToolStripStatusLabel1.Text = J & "/" & oContactsFolder.Items.Count
        Next

EXIT_HANDLER:
        Exit Sub
ERROR_HANDLER:
        MsgBox("Failed on login test. Error: " & Err.Description, , "torvolio Sync")
        Resume EXIT_HANDLER

    End Sub

    ''' <summary>
    ''' Lists Act! contacts that have no matching Outlook contact. A match is an item in the
    ''' contacts folder whose BillingInformation equals the Act! contact ID. Rows give full name,
    ''' valid e-mail address and ID. Button15 can stop the run between batches.
    ''' </summary>
    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles Button14.Click
        On Error GoTo ERROR_HANDLER

        bolStopListing = False
        Dim STR_Username0, STR_Password0, STR_Database0 As String

        STR_Username0 = frmMainInterface.txtUsernameLogin.Text
        STR_Password0 = frmMainInterface.txtACTUserPassword.Text
        STR_Database0 = frmMainInterface.txtDatabase.Text
        Dim oTempLogin = ACT_Login_With_Username_And_Password(STR_Username0, STR_Username0, STR_Password0, STR_Database0, True)
        Dim objContacts As ContactList = ACTFM.Contacts.GetContacts(Nothing)

        ' on the outlook side of things, 
        Dim oContactsFolder As RDOFolder = RDOSession.GetFolderFromID(frmMainInterface.txtContactsEntryID.Text, frmMainInterface.txtContactsStoreID.Text)
        Dim oItems As RDOItems = oContactsFolder.Items

        Dim i, S As Integer
        S = 0
        Dim oContact As RDOItems
        S = objContacts.Count
        Dim itemAdd As System.Windows.Forms.ListViewItem

        For i = 0 To S - 1
            oContact = Nothing

            ' Example: ID abc builds the filter [BillingInformation] = 'abc'; a null result or a
            ' collection with Count 0 both add the contact as unmatched.
            oContact = oItems.Restrict("[BillingInformation] = '" & objContacts(i).ID.ToString & "'")
            If oContact Is Nothing Then

                itemAdd = ListContacts.Items.Add(Check_For_Null_String(objContacts(i).FullName))
                itemAdd.SubItems.Add(Check_For_Null_String(objContacts(i).ValidEmailAddress))
                itemAdd.SubItems.Add(Check_For_Null_String(objContacts(i).ID.ToString))

            Else
                If oContact.Count = 0 Then
                    itemAdd = ListContacts.Items.Add(Check_For_Null_String(objContacts(i).FullName))
                    itemAdd.SubItems.Add(Check_For_Null_String(objContacts(i).ValidEmailAddress))
                    itemAdd.SubItems.Add(Check_For_Null_String(objContacts(i).ID.ToString))
                End If
            End If
            ' At i = 0, 5, 10 and so on, the progress label updates and DoEvents runs queued UI
            ' events. That is the only point where a Button15 click can set bolStopListing and be
            ' noticed.
            If i Mod 5 = 0 Then
                ToolStripStatusLabel1.Text = i & "/" & objContacts.Count
                Application.DoEvents()
                If bolStopListing = True Then
                    MsgBox("Stopped Listing")
                    GoTo EXIT_HANDLER
                End If
            End If

        Next

' Normal completion, a stop and an error all end here. Resume Next keeps a failing Act! logout
' from jumping back into ERROR_HANDLER.
EXIT_HANDLER:
        On Error Resume Next
        Logout_From_ACTFM()
        Exit Sub
ERROR_HANDLER:
        MsgBox("Failed on login test. Error: " & Err.Description, , "torvolio Sync")
        Resume EXIT_HANDLER

    End Sub

    ''' <summary>
    ''' Only sets the flag; the running Button14 loop notices it at its next check on a multiple of
    ''' 5.
    ''' </summary>
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        bolStopListing = True
    End Sub
End Class
