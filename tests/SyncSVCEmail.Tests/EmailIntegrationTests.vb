Imports Sync_Twenty_Ten

''' <summary>
''' The sync engine's e-mail integration, started as the user starts the engine
''' (torvolio-sync-svc-21.1.exe under Mono) on the work folder that the main window's first start
''' made (MainWindowWorld), logged on to the ACT! sample database, with Alex Admin set up for sync
''' and his e-mail integration enabled there on the Outlook store's Inbox (Maria Lopez, John Baker, an
''' unknown sender and a bounce) and Sent Items (to Priya Shah and Lena Fischer), from 1 November on.
''' Each case sets what it needs on the window's controls; closing the window saves them.
''' </summary>
Public Class EmailIntegrationTests
    Implements IDisposable

    ''' <summary>
    ''' Store identifier written into the Store_ID column of the matchup rows that the retry tests
    ''' insert by hand, next to each row's Entry_ID.
    ''' </summary>
    Private Const Store_ID As String = "0000000050455253304E414C464F4C44"
    ''' <summary>
    ''' A web form body: one "label: value" line per field, each ended by CRLF, matching the "name
    ''' and colon" labels that Set_Web_Form_Settings sets as defaults. The final CRLF lets a test
    ''' append more lines, as the ZIP code case does.
    ''' </summary>
    Private Const Web_Form_From_Nora_Quinn As String = "First Name: Nora" & vbCrLf & "Last Name: Quinn" & vbCrLf & "E-mail: nora@quinn.example" & vbCrLf & "Company: Quinn Ltd" & vbCrLf
    ''' <summary>
    ''' Three folders up from the test assembly's folder. It holds the engine executable and the
    ''' ActSample files that MainWindowWorld copies.
    ''' </summary>
    Private ReadOnly strInstall As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(GetType(EmailIntegrationTests).Assembly.Location), "..", "..", "..", "install"))
    ''' <summary>
    ''' A new temporary folder for each test instance. The "N" format gives 32 hex digits with no
    ''' dashes. Because xUnit builds a new instance per test, no two tests share a config folder,
    ''' database or store.
    ''' </summary>
    Private ReadOnly strConfig As String = Path.Combine(Path.GetTempPath(), "SyncSVCEmail.Tests." & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Must be the same subfolder that MainWindowWorld builds from strConfig, or the tests would
    ''' read files other than the ones the window and the engine write.
    ''' </summary>
    Private ReadOnly strWork As String = Path.Combine(strConfig, "torvolio-Sync-2014")
    ''' <summary>
    ''' The sync database made by the window's first start. Matchup_Rows and the retry tests open it
    ''' through the ACE OLE DB provider.
    ''' </summary>
    Private ReadOnly strDatabase As String = Path.Combine(strWork, "123syncU1Index.accdb")
    ''' <summary>
    ''' Field initialisers run in declaration order, so strInstall and strConfig are already set
    ''' here. Creating the world runs the first start, the administrator's logon and the restart.
    ''' </summary>
    Private ReadOnly oMainWindow As New MainWindowWorld(strInstall, strConfig)
    ''' <summary>
    ''' Read after that restart, so this is the reopened window. Run_Engine closes this same
    ''' instance.
    ''' </summary>
    Private ReadOnly frmWindow As frmMain = oMainWindow.Window

    Public Sub New()
        ' Runs before any e-mail setting, so the user is selected and checked before its e-mail
        ' controls are filled. Each test then adds its own settings before Run_Engine.
        oMainWindow.Set_Up_User("Alex Admin", "admin")
        frmWindow.chkEmailIntegrationEnabled.Checked = True
        ' Add_Mail stamps its mails with a received time after this date, so added mails fall in
        ' range. The retry tests move the date past every mail in the store.
        frmWindow.dEmailIntegrationStartDate.Value = #11/1/2026#
        ' The Inbox and Sent Items picked in Outlook's folder dialog.
        Pick_Folder("Inbox", frmWindow.PictureBox3)
        ' Each pick sets the folder variable, clicks, and clears it again, so the two folders
        ' never mix.
        Pick_Folder("Sent Items", frmWindow.PictureBox5)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The world closes the window and disposes the open forms, and it puts the saved registry
        ' values back before the folder is removed.
        oMainWindow.Dispose()
        ' Environ returns an empty string for an unset variable, so the folder is kept only when
        ' KEEP_SYNCSVC has a value.
        If Environ("KEEP_SYNCSVC") = "" Then Directory.Delete(strConfig, True)
    End Sub

    ''' <summary>A click on the control that opens Outlook's folder dialog, where this folder of the store is picked.</summary>
    Private Sub Pick_Folder(ByVal strFolder As String, ByVal oControl As Control)
        ' The folder dialog opened by the click takes the folder to pick from this variable. A
        ' backslash path such as "Inbox\Filed" picks a subfolder.
        Environment.SetEnvironmentVariable("TORVOLIO_OUTLOOK_PICKFOLDER", strFolder)
        MainWindowWorld.Click(oControl)
        ' Click returns only after the click handlers and a DoEvents, so the pick is done before
        ' the variable is cleared and a later click cannot reuse it.
        Environment.SetEnvironmentVariable("TORVOLIO_OUTLOOK_PICKFOLDER", Nothing)
    End Sub

    ''' <summary>Closes the main window, which saves Alex Admin's settings, starts the engine with these arguments and returns its log.</summary>
    Private Function Run_Engine(Optional ByVal strArguments As String = "") As String
        ' Closing comes first because the summary's save happens on close. The engine must find
        ' the user's settings already written when it starts.
        frmWindow.Close()
        ' The executable path is quoted so spaces in the install folder stay one argument.
        ' Arguments are appended as given, so a caller quotes any name with a space itself.
        Dim oStart As New ProcessStartInfo("mono", """" & Path.Combine(strInstall, "torvolio-sync-svc-21.1.exe") & """ " & strArguments)
        ' EnvironmentVariables only reach the child process when the shell is not used.
        oStart.UseShellExecute = False
        oStart.WorkingDirectory = strInstall
        ' The engine gets the same config folder and store as the window, so it reads the database
        ' and mails these tests prepared.
        oStart.EnvironmentVariables("XDG_CONFIG_HOME") = strConfig
        ' Makes Mono match file paths without regard to case or separator style.
        oStart.EnvironmentVariables("MONO_IOMAP") = "all"
        oStart.EnvironmentVariables("TORVOLIO_OUTLOOK_STORE") = Path.Combine(strWork, "OutlookStore")
        ' A cleanup started by an earlier test's engine would end this engine partway through, so
        ' such cleanups are ended before the start.
        MainWindowWorld.End_Fresh_Cleanups()
        Using oEngine As Process = Process.Start(oStart)
            ' 300000 ms is five minutes. A timeout fails the test. Disposing the process only
            ' frees its handle and does not end the engine.
            Assert.True(oEngine.WaitForExit(300000), "The engine did not end.")
        End Using
        ' Every log file is joined with LF. GetFiles has no defined order, so tests look for lines
        ' with Contains rather than by position.
        Return String.Join(vbLf, Directory.GetFiles(Path.Combine(strWork, "pcrmlog")).Select(Function(f) File.ReadAllText(f)))
    End Function

    ''' <summary>The matchup table's rows as "address action" (inbox rows) or "address action sent".</summary>
    Private Function Matchup_Rows() As List(Of String)
        ' Each row becomes lowercased address, a space, the iActionTaken code, and " sent" when
        ' InboxItem is false. For example, a sent row to "A@X" with action 1 gives "a@x 1 sent".
        Dim lstRows As New List(Of String)
        Dim rstRows As New ADODB.Recordset
        ' ORDER BY gives a fixed order, so Assert.Equal can compare whole lists. Empty addresses
        ' sort first and give rows that start with a space.
        rstRows.Open("SELECT * FROM EmailMatchup1 ORDER BY Email_Address", "Provider=Microsoft.ACE.OLEDB.15.0;Data Source=" & strDatabase, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        Do While Not rstRows.EOF
            lstRows.Add(LCase(rstRows.Fields("Email_Address").Value) & " " & rstRows.Fields("iActionTaken").Value & If(CBool(rstRows.Fields("InboxItem").Value), "", " sent"))
            rstRows.MoveNext()
        Loop
        ' Closed so the recordset does not keep the database open while the next engine run or the
        ' clean-up works on it.
        rstRows.Close()
        Return lstRows
    End Function

    ''' <summary>The ACT! histories as "contact: regarding [attachment file]".</summary>
    Private Function Histories() As List(Of String)
        ' Reloaded on each call, so the result shows what the last engine run wrote to the XML
        ' copy of the sample database.
        Dim xDatabase As XElement = XElement.Load(Path.Combine(strWork, "Sample.xml"))
        ' Joins each history to its contacts through HistoryContact, leaving out histories whose
        ' ID starts with "55555555". A history linked to two contacts gives two entries. Only the
        ' attachment's extension is kept: regarding "R" with "x.msg" on contact "A B" gives "A B:
        ' R .msg".
        Return (From h In xDatabase.<History>, l In xDatabase.<HistoryContact>, c In xDatabase.<Contact>
                Where Not h.<ID>.Value.StartsWith("55555555") AndAlso l.<HISTORYID>.Value = h.<ID>.Value AndAlso c.<ID>.Value = l.<CONTACTID>.Value
                Select c.<FULLNAME>.Value & ": " & h.<REGARDING>.Value & If(h.<ATTACHMENT>.Value Is Nothing, "", " " & Path.GetExtension(h.<ATTACHMENT>.Value))).ToList()
    End Function

    Private Function Store_Item(ByVal strFolder As String, ByVal strSubject As String) As XElement
        ' Loads every .item file in the folder and returns the first whose subject contains the
        ' text, or Nothing when none does. Assert.Null uses that to show a mail has moved.
        ' GetFiles order is undefined, so the fragment must be unique in the folder.
        Return Directory.GetFiles(Path.Combine(strWork, "OutlookStore", strFolder), "*.item").Select(Function(f) XElement.Load(f)).FirstOrDefault(Function(x) x.<Subject>.Value.Contains(strSubject))
    End Function

    ''' <summary>A mail put in a folder of the store, as Outlook receives or sends it, its line ends kept.</summary>
    Private Sub Add_Mail(ByVal strFolder As String, ByVal strSubject As String, ByVal strSenderAddress As String, ByVal strBody As String, Optional ByVal strCategories As String = "")
        ' The uppercase 32-digit GUID serves as both the item's EntryID and its file name.
        Dim strEntryID As String = Guid.NewGuid().ToString("N").ToUpper()
        ' Entitize writes carriage returns as character references. Without it, reading the XML
        ' back turns each CRLF into LF, and the CRLF-separated web form lines would change.
        Using oWriter As Xml.XmlWriter = Xml.XmlWriter.Create(Path.Combine(strWork, "OutlookStore", strFolder, strEntryID & ".item"), New Xml.XmlWriterSettings With {.NewLineHandling = Xml.NewLineHandling.Entitize})
            ' Sender name and address are the same value. The fixed sent and received times fall
            ' after the start date set in the constructor, and the administrator is the only
            ' recipient.
            Call <item Class="IPM.Note"><EntryID><%= strEntryID %></EntryID><Subject><%= strSubject %></Subject><Body><%= strBody %></Body><Categories><%= strCategories %></Categories>
                     <SenderName><%= strSenderAddress %></SenderName><SenderEmailAddress><%= strSenderAddress %></SenderEmailAddress><SentOn>2026-12-10T10:00:00</SentOn><ReceivedTime>2026-12-10T10:01:00</ReceivedTime>
                     <Recipient><Name>Alex Admin</Name><Address>alex.admin@example.com</Address></Recipient></item>.Save(oWriter)
        End Using
    End Sub

    ''' <summary>The ACT! rows of a table (Contact, Activity, Opportunity, ...) whose field has this value.</summary>
    Private Function ACT_Rows(ByVal strTable As String, ByVal strField As String, ByVal strValue As String) As List(Of XElement)
        ' Rows without the field are skipped. The match is exact and case-sensitive, so tests use
        ' Single to assert there is exactly one row, for example no duplicate contact.
        Return XElement.Load(Path.Combine(strWork, "Sample.xml")).Elements(strTable).Where(Function(x) x.Element(strField) IsNot Nothing AndAlso x.Element(strField).Value = strValue).ToList()
    End Function

    ''' <summary>
    ''' Parse Body Text (Web Form) for mails whose subject starts with "web form", each field found
    ''' by its label: the field's name and a colon, as the field list's menu item "Set Default" sets it.
    ''' </summary>
    Private Sub Set_Web_Form_Settings()
        ' Index 2 is the body-parse strategy named in the summary; the rest of the choices are
        ' applied together with the subject text below.
        frmWindow.ComboEmailMatchingStrategy.SelectedIndex = 2
        frmWindow.txtSubjectLineMatch.Text = "web form"
        frmWindow.ComboParseEmailFieldMatch.SelectedIndex = 0
        frmWindow.ComboSubjectMatchStrategy.SelectedIndex = 2
        ' Creating the list's handle first makes the Selected flags stick, as MainWindowWorld
        ' notes for another list.
        frmWindow.ListACTFieldMatch.Handle.ToString()
        ' ToList copies the matches first, so clicking the menu item cannot change the collection
        ' being looped over.
        For Each oField As ListViewItem In frmWindow.ListACTFieldMatch.Items.Cast(Of ListViewItem).Where(Function(i) {"First Name", "Last Name", "E-mail", "Company"}.Contains(i.Text)).ToList()
            oField.Selected = True
            ' Each click works on the list's selection as it stands after this field is selected.
            MainWindowWorld.Click(frmWindow.SetDefaultToolStripMenuItem)
        Next
    End Sub

    <Fact>
    Public Sub Mails_Are_Filed_On_The_Contacts_They_Come_From_Or_Go_To()
        ' No option is changed here, so this is the baseline: after one run, both folders are
        ' filed with the constructor's settings only.
        Dim strLog As String = Run_Engine()

        Assert.Contains("Inbox Email Integration Done.", strLog)
        ' Sorted before comparing, because the history order in the XML is not fixed. Two entries
        ' come from the Inbox and two from Sent Items.
        Assert.Equal({"John Baker: Order for next week .msg", "Lena Fischer: Quote follow-up .msg", "Maria Lopez: Delivery schedule for March .msg", "Priya Shah: Meeting notes .msg"},
                     Histories().OrderBy(Function(h) h))
        ' Filed mails carry action 1 and the unknown sender and the bounce carry 4. The two sent
        ' rows with an empty address sort first.
        Assert.Equal({" 1 sent", " 1 sent", "john.baker@bakery.example 1", "lena.fischer@fischer.example 1 sent", "mailer-daemon@example.com 4", "maria@lopez-logistics.example 1", "pat.newman@unknown-sender.example 4", "priya@shah.example 1 sent"}, Matchup_Rows())
        ' With no action after integration chosen, a filed mail stays in the Inbox.
        Assert.NotNull(Store_Item("Inbox", "Order for next week"))
    End Sub

    <Fact>
    Public Sub Filed_Mails_Are_Tagged_Categorised_And_Moved()
        frmWindow.chkIntegratedEmailsTagEnabled.Checked = True
        frmWindow.txtIntegratedEmailsTag.Text = "[ACT]"
        frmWindow.chkSetEmailCategoryField.Checked = True
        frmWindow.txtEmailCategory.Text = "In ACT"
        frmWindow.chkUnmatchedEmailTagCategory.Checked = True
        frmWindow.txtUnmatchedEmailCategory.Text = "Not in ACT"
        ' Both are moved to a folder "Filed" that the user made in Outlook.
        frmWindow.ComboInboxActionsAfterIntegration.SelectedIndex = 2
        frmWindow.ComboSentItemsActionsAfterIntegration.SelectedIndex = 2
        For Each strFolder As String In {"Inbox", "Sent Items"}
            ' The Filed folder must exist in the store before its path can be picked in the folder
            ' dialog.
            Directory.CreateDirectory(Path.Combine(strWork, "OutlookStore", strFolder, "Filed"))
            ' The dialog takes a backslash path, while Store_Item below takes a file-system path
            ' with a slash.
            Pick_Folder(strFolder & "\Filed", If(strFolder = "Inbox", frmWindow.PicSelectInboxDestination, frmWindow.PicSelectSentItemsDestination))
        Next

        Run_Engine()

        ' The tag goes before the subject with one space. The category replaces an empty one.
        Assert.Equal({"[ACT] Order for next week", "In ACT"}, {Store_Item("Inbox/Filed", "Order").<Subject>.Value, Store_Item("Inbox/Filed", "Order").<Categories>.Value})
        ' The mail is gone from the Inbox, not copied, once it has been moved.
        Assert.Null(Store_Item("Inbox", "Order"))
        Assert.Equal("[ACT] Meeting notes", Store_Item("Sent Items/Filed", "Meeting").<Subject>.Value)
        ' An unmatched mail is neither tagged nor moved; it gets only the unmatched category.
        Assert.Equal("Not in ACT", Store_Item("Inbox", "Question about").<Categories>.Value)
    End Sub

    <Fact>
    Public Sub Tagging_Checked_Without_A_Tag_Still_Files_The_Mails()
        frmWindow.chkIntegratedEmailsTagEnabled.Checked = True
        ' An empty tag with tagging on must not stop filing; only the history is checked.
        frmWindow.txtIntegratedEmailsTag.Text = ""

        Run_Engine()

        Assert.Contains("John Baker: Order for next week .msg", Histories())
    End Sub

    <Fact>
    Public Sub A_Code_In_The_Subject_Line_Files_The_Mail_On_That_Contact()
        ' The sender address is not in the sample, so only the address between the braces can
        ' match a contact.
        Add_Mail("Inbox", "Your order {kenji@sato-trading.example}", "shop@webshop.example", "Order received.")
        ' Index 1 is used together with the begin and end strings below, which mark where the
        ' address sits in the subject.
        frmWindow.ComboEmailMatchingStrategy.SelectedIndex = 1
        frmWindow.txtEmailFieldBeginString.Text = "{"
        frmWindow.txtEmailFieldEndString.Text = "}"

        Run_Engine()

        ' The regarding keeps the whole subject, braces included.
        Assert.Contains("Kenji Sato: Your order {kenji@sato-trading.example} .msg", Histories())
    End Sub

    <Fact>
    Public Sub A_Web_Form_Creates_The_Contact_With_An_Activity_And_An_Opportunity_Round_Robin()
        Set_Web_Form_Settings()
        ' Chris Sales and Sam Support are checked for sync too. The round-robin list shows the checked users: the two are enabled in it, and Chris Sales is set as the last one given a contact.
        frmWindow.ListUsers.Items.Cast(Of ListViewItem).Where(Function(i) i.Text = "Chris Sales" OrElse i.Text = "Sam Support").ToList().ForEach(Sub(i) i.Checked = True)
        ' Index 1 turns on the round-robin list filled below.
        frmWindow.ComboFormParsePostActionOwnership.SelectedIndex = 1
        frmWindow.ListFormUsersRoundRobbin.Handle.ToString()
        For Each oSeller As ListViewItem In frmWindow.ListFormUsersRoundRobbin.Items
            ' SubItems(1) holds the user name. The administrator is left out of the rotation.
            oSeller.Checked = oSeller.SubItems(1).Text <> "Alex Admin"
            oSeller.Selected = oSeller.SubItems(1).Text = "Chris Sales"
        Next
        ' Marks the selected user as the last one given a contact, so the rotation starts after
        ' that user.
        MainWindowWorld.Click(frmWindow.SetAsLastToolStripMenuItem)
        frmWindow.chkFormScheduleAnActivity.Checked = True
        frmWindow.ComboformNewContactActivity.Text = "Call"
        frmWindow.txtformNewContactActivityRegarding.Text = "Call about the quote"
        frmWindow.txtParseActivityNewEndDateHoursAdd.Text = "1"
        frmWindow.chkformscheduleopportunity.Checked = True
        frmWindow.txtformOpportunityName.Text = "Quote for Quinn"
        Add_Mail("Inbox", "Web form: quote request", "forms@webshop.example", Web_Form_From_Nora_Quinn)

        ' The name is quoted so it reaches the engine as one argument.
        Run_Engine("-N 1 ""Alex Admin""")

        Dim xContact As XElement = ACT_Rows("Contact", "FULLNAME", "Nora Quinn").Single()
        ' E-mail and company come from the body's labelled lines. The record manager is the sample
        ' ID expected from the rotation.
        Assert.Equal({"nora@quinn.example", "Quinn Ltd", "11111111-0000-0000-0000-000000000003"}, {xContact.<BUSINESS_EMAIL>.Value, xContact.<COMPANYNAME>.Value, xContact.<RECORDMANAGERID>.Value})
        Assert.Contains("Nora Quinn: Web form: quote request .msg", Histories())
        Dim xActivity As XElement = ACT_Rows("Activity", "REGARDING", "Call about the quote").Single()
        Assert.Equal(1.0, (CDate(xActivity.<ENDTIME>.Value) - CDate(xActivity.<STARTTIME>.Value)).TotalHours)
        ' The opportunity's record manager is checked separately from the contact's.
        Assert.Equal("11111111-0000-0000-0000-000000000002", ACT_Rows("Opportunity", "NAME", "Quote for Quinn").Single().<RECORDMANAGERID>.Value)
    End Sub

    <Fact>
    Public Sub A_Web_Form_Contact_Goes_To_The_Owner_Its_Field_Names()
        Set_Web_Form_Settings()
        ' Index 2 sets owners by comparing a field's value against rules. The field compared is
        ' chosen by the line below.
        frmWindow.ComboFormParsePostActionOwnership.SelectedIndex = 2
        frmWindow.ComboFormPostActField.Text = "Company"
        ' The rules added in the list's dialog: a company name with "Bakery" in it goes to Sam Support, one with "Quinn" to Chris Sales.
        For Each astrRule As String() In {New String() {"Bakery", "Sam Support"}, New String() {"Quinn", "Chris Sales"}}
            ' Each Answer replaces the previous one for this dialog type before the Add click
            ' opens it. VB gives each loop pass its own astrRule, so the lambda keeps that pass's
            ' rule.
            oMainWindow.Answer(Of frmFormParseOwnershipFieldsToCompare)(Sub(f)
                                                                            f.ComboOperand1.Text = "in"
                                                                            f.txtFieldValue1.Text = astrRule(0)
                                                                            f.ComboFormUser.Text = astrRule(1)
                                                                            MainWindowWorld.Click(f.btnAddOrSave)
                                                                        End Sub)
            MainWindowWorld.Click(frmWindow.AddToolStripMenuItem)
        Next
        Add_Mail("Inbox", "Web form: quote request", "forms@webshop.example", Web_Form_From_Nora_Quinn)

        Run_Engine()

        ' "Quinn Ltd" contains "Quinn" and not "Bakery", so the second rule applies.
        Assert.Equal("11111111-0000-0000-0000-000000000002", ACT_Rows("Contact", "FULLNAME", "Nora Quinn").Single().<RECORDMANAGERID>.Value)
    End Sub

    <Fact>
    Public Sub A_Web_Form_Contact_Goes_To_The_Owner_Its_Number_Field_Names()
        Set_Web_Form_Settings()
        ' ZIP Code is made a parsed field too, so the rule below has a value to test.
        frmWindow.ListACTFieldMatch.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "ZIP Code").Selected = True
        MainWindowWorld.Click(frmWindow.SetDefaultToolStripMenuItem)
        frmWindow.ComboFormParsePostActionOwnership.SelectedIndex = 2
        frmWindow.ComboFormPostActField.Text = "ZIP Code"
        ' The rule added in the list's dialog: a ZIP code with "902" in it goes to Chris Sales.
        oMainWindow.Answer(Of frmFormParseOwnershipFieldsToCompare)(Sub(f)
                                                                        f.ComboOperand1.Text = "in"
                                                                        f.txtFieldValue1.Text = "902"
                                                                        f.ComboFormUser.Text = "Chris Sales"
                                                                        MainWindowWorld.Click(f.btnAddOrSave)
                                                                    End Sub)
        MainWindowWorld.Click(frmWindow.AddToolStripMenuItem)
        ' "90210" contains "902", so the rule applies to a field the base web form body does not
        ' have.
        Add_Mail("Inbox", "Web form: quote request", "forms@webshop.example", Web_Form_From_Nora_Quinn & "ZIP Code: 90210" & vbCrLf)

        Run_Engine()

        Assert.Equal("11111111-0000-0000-0000-000000000002", ACT_Rows("Contact", "FULLNAME", "Nora Quinn").Single().<RECORDMANAGERID>.Value)
    End Sub

    <Fact>
    Public Sub A_Web_Form_From_A_Known_Address_Updates_The_Contact_And_Schedules_For_Its_Manager()
        Set_Web_Form_Settings()
        ' Index 0 is the action taken when the form's e-mail matches an existing contact.
        frmWindow.ComboDuplicateAction.SelectedIndex = 0
        frmWindow.chkformAttachScheduleActivity.Checked = True
        frmWindow.ComboformUpdateActivityType.Text = "To-do"
        frmWindow.txtformAttachRegarding.Text = "Check the new address"
        Add_Mail("Inbox", "Web form: new address", "forms@webshop.example", "First Name: Kenji" & vbCrLf & "Last Name: Sato" & vbCrLf & "E-mail: kenji@sato-trading.example" & vbCrLf & "Company: Sato Trading Co" & vbCrLf)

        Run_Engine()

        ' Single shows the existing contact was updated, with no second one created.
        Assert.Equal("Sato Trading Co", ACT_Rows("Contact", "FULLNAME", "Kenji Sato").Single().<COMPANYNAME>.Value)
        Assert.Contains("Kenji Sato: Web form: new address .msg", Histories())
        ' Exactly one activity is scheduled for the matched contact's manager.
        Assert.Single(ACT_Rows("Activity", "REGARDING", "Check the new address"))
    End Sub

    <Fact>
    Public Sub Unmatched_Mails_Are_Tried_Again_And_Old_Rows_Pruned()
        ' The matchup rows that earlier engine runs left, yesterday (two mails not matched then) and 60 days ago.
        Dim oConnection As New ADODB.Connection
        ' Rows are written through ADO straight into the database the engine reads when it starts.
        oConnection.Open("Provider=Microsoft.ACE.OLEDB.15.0;Data Source=" & strDatabase)
        ' Access date literals between # marks are read as month/day/year, so MM/dd/yyyy keeps
        ' them right in any locale. Two unmatched rows are one day old; the action 1 row is 60
        ' days old.
        For Each strSQL As String In {"INSERT INTO EmailMatchup1 (Date_Record_Created, Email_Address, iActionTaken, InboxItem, Subject, Entry_ID, Store_ID) VALUES (#" & Format(Now.AddDays(-1), "MM/dd/yyyy") & "#, 'maria@lopez-logistics.example', 4, True, 'Delivery schedule for March', '08DF59E827A8FB820A8E5710F8924C3B', '" & Store_ID & "')",
                                      "INSERT INTO EmailMatchup1 (Date_Record_Created, Email_Address, iActionTaken, InboxItem, Subject, Entry_ID, Store_ID) VALUES (#" & Format(Now.AddDays(-1), "MM/dd/yyyy") & "#, 'pat.newman@unknown-sender.example', 4, True, 'Question about your services', '08DF59E827AB1C6EA42E85CAF1674D9F', '" & Store_ID & "')",
                                      "INSERT INTO EmailMatchup1 (Date_Record_Created, Email_Address, iActionTaken, InboxItem, Subject, Entry_ID, Store_ID) VALUES (#" & Format(Now.AddDays(-60), "MM/dd/yyyy") & "#, 'old@example.com', 1, True, 'Old', 'OLD', '" & Store_ID & "')"}
            ' Run before Run_Engine, so the engine starts with these rows in place.
            oConnection.Execute(strSQL)
        Next
        oConnection.Close()
        ' The integration starts after every mail of the store, so only the matchup table's rows are worked.
        frmWindow.dEmailIntegrationStartDate.Value = #12/20/2026#

        Run_Engine()

        ' The old row is gone. The first retried row now has action 1, and the unknown sender
        ' still has 4.
        Assert.Equal({"maria@lopez-logistics.example 1", "pat.newman@unknown-sender.example 4"}, Matchup_Rows())
        ' Only the mail that matched on retry is filed, and no store mail is read, because of the
        ' later start date.
        Assert.Equal({"Maria Lopez: Delivery schedule for March .msg"}, Histories())
    End Sub

    <Fact>
    Public Sub A_Mail_Filed_When_Tried_Again_Gets_The_Match_Category()
        ' The matchup row that an earlier engine run left yesterday, Maria Lopez's mail not matched then.
        Dim rstRow As New ADODB.Recordset
        ' adCmdTableDirect opens the table itself, so AddNew can append a row without SQL.
        rstRow.Open("EmailMatchup1", "Provider=Microsoft.ACE.OLEDB.15.0;Data Source=" & strDatabase, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic, ADODB.CommandTypeEnum.adCmdTableDirect)
        rstRow.AddNew()
        rstRow.Fields("Date_Record_Created").Value = Now.AddDays(-1)
        rstRow.Fields("Email_Address").Value = "maria@lopez-logistics.example"
        rstRow.Fields("iActionTaken").Value = 4
        rstRow.Fields("InboxItem").Value = True
        rstRow.Fields("Entry_ID").Value = "08DF59E827A8FB820A8E5710F8924C3B"
        rstRow.Fields("Store_ID").Value = Store_ID
        ' This row has no Subject; it is found by its entry and store IDs.
        rstRow.Update()
        rstRow.Close()
        frmWindow.dEmailIntegrationStartDate.Value = #12/20/2026#
        frmWindow.chkSetEmailCategoryField.Checked = True
        frmWindow.txtEmailCategory.Text = "In ACT"
        ' No category for unmatched mails: its box, unchecked, is cleared.
        frmWindow.txtUnmatchedEmailCategory.Text = ""

        Run_Engine()

        ' The retried mail is now matched, so it gets the matched category.
        Assert.Equal("In ACT", Store_Item("Inbox", "Delivery schedule").<Categories>.Value)
    End Sub

    <Fact>
    Public Sub A_Bounced_Mail_Is_Filed_On_The_Contact_It_Bounced_From_And_Marks_It()
        ' "Undeliverable" added as a marker at the start of the subject, in the dialog of the markers' Add button.
        oMainWindow.Answer(Of frmAddBouncedEmailMarker)(Sub(f)
                                                            ' The dialog's two buttons are clicked in turn after
                                                            ' the marker text is entered.
                                                            f.txtBouncedEmailMarkers.Text = "Undeliverable"
                                                            MainWindowWorld.Click(f.Button1)
                                                            MainWindowWorld.Click(f.Button2)
                                                        End Sub)
        ' This click opens the marker dialog answered above.
        MainWindowWorld.Click(frmWindow.Button34)
        frmWindow.ComboBouncedWhatToDoWhenBounce.SelectedIndex = 1
        ' The field and value that the chosen bounce action writes on the contact.
        frmWindow.ComboBounceFieldToSet.Text = "User 1"
        frmWindow.txtBounceFieldValue.Text = "Bounced"
        frmWindow.chkDetectBouncedEmails.Checked = True

        Run_Engine()

        ' The bounce's row now records action 1 for the address the mail bounced from, not for the
        ' bounce's sender.
        Assert.Contains("tom.oneil@harbour.example 1", Matchup_Rows())
        ' The regarding keeps the marker at the start of the subject.
        Assert.Contains("Tom O'Neil: Undeliverable: Quote follow-up .msg", Histories())
        Assert.Equal("Bounced", ACT_Rows("Contact", "FULLNAME", "Tom O'Neil").Single().<USER1>.Value)
    End Sub

    <Fact>
    Public Sub Excluded_Mails_And_Excluded_Categories_Are_Not_Filed()
        ' Added in the exclusion dialogs of the Inbox and Sent Items lists: Inbox subjects with "Order" in them, and Sent Items with the subject "Meeting notes".
        oMainWindow.Answer(Of frmInboxAddException)(Sub(f)
                                                        ' "in" excludes any subject containing the text.
                                                        f.ComboEmailField.Text = "Subject"
                                                        f.ComboCondition.Text = "in"
                                                        f.txtFieldValue.Text = "Order"
                                                        MainWindowWorld.Click(f.Button1)
                                                        ' Closing the dialog from the answer lets the Add
                                                        ' button's click return.
                                                        f.Close()
                                                    End Sub)
        MainWindowWorld.Click(frmWindow.Button53)
        oMainWindow.Answer(Of frmSentItemsAddExclusion)(Sub(f)
                                                            f.ComboEmailField.Text = "Subject"
                                                            ' "=" excludes only the exact subject.
                                                            f.ComboCondition.Text = "="
                                                            f.txtFieldValue.Text = "Meeting notes"
                                                            MainWindowWorld.Click(f.Button1)
                                                            f.Close()
                                                        End Sub)
        MainWindowWorld.Click(frmWindow.Button50)
        frmWindow.chkEmailCategoriesExcludeFromIntegration.Checked = True
        frmWindow.txtEmailCategoriesExcludeValue.Text = "Personal"
        ' The category-excluded mail comes from a known contact, so only the exclusion keeps it
        ' from being filed.
        Add_Mail("Inbox", "Our holiday plans", "emma@wilsondesign.example", "See you soon.", "Personal")

        Run_Engine()

        ' Both excluded mails are missing, and so is the added personal mail.
        Assert.Equal({"Lena Fischer: Quote follow-up .msg", "Maria Lopez: Delivery schedule for March .msg"}, Histories().OrderBy(Function(h) h))
        ' The mail excluded by subject is recorded with action 9 instead of being filed.
        Assert.Contains("john.baker@bakery.example 9", Matchup_Rows())
    End Sub

    <Fact>
    Public Sub Option_M_Parse_Tests_One_Mail()
        ' One entry ID is passed, and the log confirms that mail was found.
        Dim strLog As String = Run_Engine("-M 08DF59E827AAF216E363B39DBCF24278")

        Assert.Contains("Email Parse Test. Email Successfully Retrieved.", strLog)
        ' Entries starting with the two Sent Items contacts' first names are left out, so the
        ' check is that only the named inbox mail was filed.
        Assert.Equal({"John Baker: Order for next week .msg"}, Histories().Where(Function(h) Not h.StartsWith("Lena") AndAlso Not h.StartsWith("Priya")))
    End Sub

End Class
