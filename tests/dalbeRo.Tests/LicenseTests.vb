Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports Microsoft.Win32
Imports dalbeRo

''' <summary>
''' The licence library's jobs through its public members, each on its own hidden registry record
''' under HKCU\Software\dalbeRo.Tests. Dialogs are answered from a timer (Run_With_Dialogs).
''' </summary>
Public Class LicenseTests
    Implements IDisposable

    ''' <summary>
    ''' A new GUID subkey for each instance keeps every test's record apart from the others. Dispose
    ''' deletes exactly this subtree.
    ''' </summary>
    Private ReadOnly strRoot As String = "Software\dalbeRo.Tests\" & Guid.NewGuid().ToString("N")
    ''' <summary>
    ''' xUnit builds a new class instance for each test, so each test gets its own library object,
    ''' set up by the constructor below.
    ''' </summary>
    Private ReadOnly oLicense As New Melritra54123

    Public Sub New()
        oLicense.varMy_Hidden_Root = strRoot
        oLicense.varMy_Hidden_Register = "{Hidden}"
        oLicense.varMy_Extension_Register = "{Extension}"
        oLicense.varEncryptionKeyword = "TESTKEYWORD"
        oLicense.varEncryptionWordString1 = "MASTERWORD"
        oLicense.varLicense_Prime_Number = 191
        ' Counter_Remain reports this value on a new trial:
        ' First_Install_Makes_A_Fifteen_Day_Trial expects 200 before Decrease_Counter and 199
        ' after it.
        oLicense.varInit_Counter_Value = 200
        oLicense.varSoftwareHeading = "torvolio Sync"
        ' Web_Email_Registration_Builds_The_Registration_Address expects this page, followed by
        ' "?serialnumber=", at the start of the address it reads from the clipboard.
        oLicense.varRegistrationPage = "http://127.0.0.1/regform1.htm"
        ' The host is loopback. Register_Asks_The_Server_And_Is_Refused sets the port to that of
        ' its own listener.
        oLicense.HostToConnectTo = "127.0.0.1"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' With throwOnMissingSubKey False, Dispose does not throw when no record was ever created
        ' under strRoot.
        Registry.CurrentUser.DeleteSubKeyTree(strRoot, False)
    End Sub

    ''' <summary>
    ''' Runs the job while a timer answers each form it opens: the first sight goes to oAnswer, a
    ''' later sight closes the form; all are disposed at the end. Returns "type|caption|buttons" of each form seen.
    ''' </summary>
    Private Function Run_With_Dialogs(ByVal oJob As Action, ByVal oAnswer As Action(Of Form)) As List(Of String)
        ' Entries appear in the order forms were first noticed. Index 0 is the form the job opened
        ' first, and the tests read index 1 for the form that followed it.
        Dim colSeen As New List(Of String)
        Dim colAnswered As New HashSet(Of Form)
        ' A Windows Forms timer raises Tick through the UI thread's message loop. The modal
        ' dialogs that oJob shows pump that loop, so ticks keep firing while oJob is blocked.
        Dim oTimer As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler oTimer.Tick, Sub()
                                    If Application.OpenForms.Count = 0 Then Exit Sub
                                    ' The last entry of OpenForms is taken as the most recently
                                    ' opened form, the one the job is waiting on.
                                    Dim oForm As Form = Application.OpenForms(Application.OpenForms.Count - 1)
                                    ' HashSet.Add returns False for a form already in the set;
                                    ' this is how a first sight is told from a later one.
                                    If colAnswered.Add(oForm) Then
                                        ' For example, a message box captioned "License Entry"
                                        ' with one OK button is recorded as
                                        ' "MessageBoxForm|License Entry|OK".
                                        colSeen.Add(oForm.GetType().Name & "|" & oForm.Text & "|" & String.Join(",", oForm.Controls.OfType(Of Button).Select(Function(b) b.Text)))
                                        ' BeginInvoke posts the answer so it runs after this tick
                                        ' returns. An answer that clicks a button or opens another
                                        ' modal form then does not run inside the timer handler.
                                        oForm.BeginInvoke(Sub() oAnswer(oForm))
                                    Else
                                        ' A form still open on a later tick, because its answer
                                        ' only filled fields or did nothing, is closed so the job
                                        ' can return.
                                        oForm.Close()
                                    End If
                                End Sub
        oTimer.Start()
        oJob()
        ' The timer stops once oJob returns, so no tick touches forms from the next call.
        oTimer.Stop()
        ' A dialog left to the finalizer breaks Mono's GDI+ at unload.
        For Each oForm As Form In colAnswered
            oForm.Dispose()
        Next
        Return colSeen
    End Function

    ''' <summary>Opens frmLicenseActivation by Enter_License, types the entry and presses Register.</summary>
    Private Function Register(ByVal strEntry As String, ByVal oAnswer As Action(Of Form)) As List(Of String)
        ' Enter_License opens the forms. Every form that is not the activation form goes to the
        ' caller's oAnswer unchanged.
        Return Run_With_Dialogs(AddressOf oLicense.Enter_License,
            Sub(oForm)
                Dim frmActivation = TryCast(oForm, frmLicenseActivation)
                If frmActivation Is Nothing Then
                    oAnswer(oForm)
                Else
                    ' Name, company and e-mail are all filled in as well, because an entry without
                    ' them is refused before any request is sent.
                    frmActivation.txtLicenseNumber.Text = strEntry
                    frmActivation.txtUserName.Text = "Ann Smith"
                    frmActivation.txtUserCompany.Text = "Smith Ltd"
                    frmActivation.txtUserEmailAddress.Text = "ann@smith.example"
                    ' PerformClick runs the Register button's handler as a user click would.
                    frmActivation.RegisterKey.PerformClick()
                End If
            End Sub)
    End Function

    <Fact>
    Public Sub First_Install_Makes_A_Fifteen_Day_Trial()
        ' Under a new GUID root no record exists yet, so the library reports the software as not
        ' installed.
        Assert.False(oLicense.Check_If_Software_Already_Installed)
        Assert.True(oLicense.Create_Hidden_Key())

        Assert.True(oLicense.Check_If_Software_Already_Installed)
        Assert.Equal(Melritra54123.licStatus.licEval, oLicense.Is_License_Valid())
        Assert.Equal(15, oLicense.Days_Until_Dead)
        ' A new trial's serial number is 17 characters long. The registration address test splits
        ' it 5-4-4-4.
        Assert.Equal(17, Len(oLicense.varSerialNumber))
        Assert.Equal(200, oLicense.Counter_Remain)
        oLicense.Decrease_Counter()
        Assert.Equal(199, oLicense.Counter_Remain)
        ' M1 removes the record: the next start makes a new trial.
        oLicense.M1()
        Assert.False(oLicense.Check_If_Software_Already_Installed)
    End Sub

    <Fact>
    Public Sub A_Trial_Date_Moved_Back_Is_Expired()
        oLicense.Create_Hidden_Key()
        ' Writes yesterday's date into record field 2. The library must then report the trial as
        ' expired, with Days_Until_Dead at 0.
        Set_Registration_Data(2, Today.AddDays(-1))

        Assert.Equal(Melritra54123.licStatus.licExpired, oLicense.Is_License_Valid())
        Assert.Equal(0, oLicense.Days_Until_Dead)
    End Sub

    <Fact>
    Public Sub Register_Asks_The_Server_And_Is_Refused()
        oLicense.Create_Hidden_Key()
        ' Kept to show that the refused attempts leave the trial's licence number unchanged.
        Dim strTrialKey As String = oLicense.varLicenseNumber
        ' Port 0 lets the system choose a free port. The port it picked is read back and given to
        ' the library.
        Dim oListener As New TcpListener(IPAddress.Loopback, 0)
        oListener.Start()
        ' The server runs on a background thread so that its loop does not keep the test process
        ' alive.
        Dim oServer As New Thread(Sub() LicenseServer.LicenseServerMain.Serve(oListener)) With {.IsBackground = True}
        oServer.Start()
        oLicense.PortNumber = CType(oListener.LocalEndpoint, IPEndPoint).Port
        ' Last_Request is shared across tests. It is cleared so that an earlier request cannot
        ' make the Null checks fail.
        LicenseServer.LicenseServerMain.Last_Request = Nothing
        Try
            ' A licence with letters is refused before any request.
            Dim colSeen = Register("ABC-123", Sub(oForm) oForm.Close())
            ' Only two forms appear: the activation form and the refusal message.
            Assert.Equal(2, colSeen.Count)
            Assert.Null(LicenseServer.LicenseServerMain.Last_Request)
            ' So is one without the user's name, company and e-mail address.
            colSeen = Run_With_Dialogs(AddressOf oLicense.Enter_License, Sub(oForm)
                                                                              Dim frmActivation = TryCast(oForm, frmLicenseActivation)
                                                                              If frmActivation Is Nothing Then oForm.Close() : Return
                                                                              frmActivation.txtLicenseNumber.Text = "12345-6789-0123-4567"
                                                                              frmActivation.RegisterKey.PerformClick()
                                                                          End Sub)
            ' The second form seen is the message box that refuses the incomplete entry.
            Assert.Equal("MessageBoxForm|License Entry|OK", colSeen(1))
            Assert.Null(LicenseServer.LicenseServerMain.Last_Request)

            colSeen = Register("12345-6789-0123-4567", Sub(oForm) oForm.Close())
            ' A Yes/No message box follows the server's answer. Closing it presses neither button.
            Assert.Equal("MessageBoxForm|License Activation|Yes,No", colSeen(1))
            ' Fields are joined by "-:::-" in the order licence, serial, user name. StartsWith
            ' leaves the rest of the request unchecked.
            Assert.StartsWith("-:::-12345-6789-0123-4567-:::-" & oLicense.varSerialNumber & "-:::-Ann Smith-:::-", LicenseServer.LicenseServerMain.Last_Request)
        Finally
            ' The listener is stopped in Finally so the port is freed even when an assertion
            ' fails.
            oListener.Stop()
        End Try
        ' After the refusal the trial still stands, with the same licence number, and record field
        ' 501 is still empty.
        Assert.Equal(Melritra54123.licStatus.licEval, oLicense.Is_License_Valid())
        Assert.Equal(strTrialKey, oLicense.varLicenseNumber)
        Assert.Equal("", Get_Registration_Data(501))
    End Sub

    <Fact>
    Public Sub Keywords_Open_Manual_Entry_Resubmit_And_Extend_Once()
        oLicense.Create_Hidden_Key()

        Dim colSeen = Register("MANUALENTRY", Sub(oForm) oForm.Close())
        ' The caption is "License Entry: " followed by varSoftwareHeading.
        Assert.StartsWith("frmLicense|License Entry: torvolio Sync", colSeen(1))

        ' The InputBox is a plain Form: it gets the licence number.
        colSeen = Register("resubmit", Sub(oForm)
                                           ' This is an exact type check, so derived forms such as
                                           ' frmHelpBrowser or the message box are closed and only
                                           ' the InputBox is filled in.
                                           If oForm.GetType() Is GetType(Form) Then
                                               oForm.Controls.OfType(Of TextBox).First().Text = "98765-4321"
                                               oForm.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                                           Else
                                               oForm.Close()
                                           End If
                                       End Sub)
        Assert.Contains("frmHelpBrowser|Registration|", colSeen)
        Assert.Equal("MessageBoxForm|Unlock Code Entry|OK", colSeen.Last())
        ' The number is stored without its dash: "98765-4321" becomes "987654321".
        Assert.Equal("987654321", oLicense.varLicenseNumber)
        Assert.Equal("1", Get_Registration_Data(550))

        ' The extension drops the trial record; the next start makes a new one, which cannot be extended.
        colSeen = Register("EXTEND EVALUATION", Sub(oForm) oForm.Close())
        Assert.Equal("MessageBoxForm|Evaluation Extension|OK", colSeen(1))
        Assert.False(oLicense.Check_If_Software_Already_Installed)
        oLicense.Create_Hidden_Key()
        ' The same keyword without its space, on the new record, leaves the record in place and
        ' the trial still in evaluation.
        Register("EXTENDEVALUATION", Sub(oForm) oForm.Close())
        Assert.True(oLicense.Check_If_Software_Already_Installed)
        Assert.Equal(Melritra54123.licStatus.licEval, oLicense.Is_License_Valid())
    End Sub

    <Fact>
    Public Sub Unlock_Code_Entries_Refuse_A_Wrong_Code()
        oLicense.Create_Hidden_Key()
        Dim strTrialKey As String = oLicense.varLicenseNumber
        ' Both entry forms (U23's frmLicense, U27's frmLicense_Activation2) get a licence and a wrong code.
        Dim oEnter As Action(Of Form) = Sub(oForm)
                                            If TypeOf oForm Is frmLicense OrElse TypeOf oForm Is frmLicense_Activation2 Then
                                                ' Going through Object late-binds txtLicense,
                                                ' txtUnlockCode and SaveData by name, so the same
                                                ' code serves both form types.
                                                Dim oEntry As Object = oForm
                                                oEntry.txtLicense.Text = "12345-6789-0123-4567"
                                                oEntry.txtUnlockCode.Text = "1111-2222-3333"
                                                oEntry.SaveData.PerformClick()
                                            Else
                                                oForm.Close()
                                            End If
                                        End Sub
        ' Starting at True means Assert.False shows that the call itself returned False.
        Dim bolAccepted As Boolean = True

        Dim colSeen = Run_With_Dialogs(Sub() bolAccepted = oLicense.U23(1, "ONEYEAR", "THREEMONTH", "TENYEAR", "RESETEXP"), oEnter)
        Assert.False(bolAccepted)
        Assert.Equal("MessageBoxForm|Unlock Code Acceptance|OK", colSeen(1))

        bolAccepted = True
        colSeen = Run_With_Dialogs(Sub() bolAccepted = oLicense.U27(5, "ONEYEAR", "THREEMONTH", "TENYEAR", "RESETEXP"), oEnter)
        Assert.False(bolAccepted)
        Assert.Equal("MessageBoxForm|Unlock Code Acceptance|OK", colSeen(1))

        Assert.Equal(strTrialKey, oLicense.varLicenseNumber)
        Assert.Equal(Melritra54123.licStatus.licEval, oLicense.Is_License_Valid())
    End Sub

    <Fact>
    Public Sub Web_Email_Registration_Builds_The_Registration_Address()
        oLicense.Create_Hidden_Key()
        ' Both values are expected in the address, as productusers=5 and productversion=21.1.
        oLicense.varNumUsers = "5"
        oLicense.varProductVersionNumber = "21.1"
        Dim strSerial As String = oLicense.varSerialNumber

        ' No browser here: the library copies the address to the clipboard and says so.
        Run_With_Dialogs(AddressOf oLicense.Web_Email_Registration, Sub(oForm) oForm.Close())

        Dim strAddress As String = Clipboard.GetText()
        ' The 17-character serial is rebuilt as characters 1–5, 6–9, 10–13 and 14–17 joined by
        ' dashes, then "+" before &product.
        Assert.StartsWith("http://127.0.0.1/regform1.htm?serialnumber=" & Mid(strSerial, 1, 5) & "-" & Mid(strSerial, 6, 4) & "-" & Mid(strSerial, 10, 4) & "-" & Mid(strSerial, 14, 4) & "+&product=torvolio Sync&productversion=21.1&productusers=5&control2=", strAddress)
        ' The host name comes from Dns.GetHostName. Whatever follows &IPA= is not checked.
        Assert.Contains("&HName=" & Dns.GetHostName() & "&IPA=", strAddress)
    End Sub
End Class
