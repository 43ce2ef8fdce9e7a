Imports Sync_SVC

''' <summary>
''' The sync engine's e-mail integration, started as the user starts the engine
''' (torvolio-sync-svc-21.1.exe under Mono) on the work folder that the main window's first start
''' made (MainWindowWorld), logged on to the ACT! sample database, with Alex Admin set up for sync
''' and his e-mail integration enabled there on the Outlook store's Inbox (Maria Lopez, John Baker, an
''' unknown sender and a bounce) and Sent Items (to Priya Shah and Lena Fischer), from 1 November on.
''' </summary>
Public Class EmailIntegrationTests
    Implements IDisposable

    Private Const Store_ID As String = "0000000050455253304E414C464F4C44"
    Private Const Web_Form_From_Nora_Quinn As String = "First Name: Nora" & vbLf & "Last Name: Quinn" & vbLf & "Email: nora@quinn.example" & vbLf & "Company: Quinn Ltd" & vbLf
    Private ReadOnly strInstall As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(GetType(EmailIntegrationTests).Assembly.Location), "..", "..", "..", "install"))
    Private ReadOnly strConfig As String = Path.Combine(Path.GetTempPath(), "SyncSVCEmail.Tests." & Guid.NewGuid().ToString("N"))
    Private ReadOnly strWork As String = Path.Combine(strConfig, "torvolio-Sync-2014")
    Private ReadOnly strDatabase As String = Path.Combine(strWork, "123syncU1Index.accdb")
    Private ReadOnly oMainWindow As New MainWindowWorld(strInstall, strConfig)

    Public Sub New()
        oMainWindow.Set_Up_User("Alex Admin", "admin")
        With oMainWindow.Window
            .chkEmailIntegrationEnabled.Checked = True
            .dEmailIntegrationStartDate.Value = #11/1/2026#
            ' The Inbox and Sent Items picked in Outlook's folder dialog.
            For Each oPick As Tuple(Of String, Control) In {Tuple.Create(Of String, Control)("Inbox", .PictureBox3), Tuple.Create(Of String, Control)("Sent Items", .PictureBox5)}
                Environment.SetEnvironmentVariable("TORVOLIO_OUTLOOK_PICKFOLDER", oPick.Item1)
                MainWindowWorld.Click(oPick.Item2)
            Next
            Environment.SetEnvironmentVariable("TORVOLIO_OUTLOOK_PICKFOLDER", Nothing)
            .Close()
        End With
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        oMainWindow.Dispose()
        If Environ("KEEP_SYNCSVC") = "" Then Directory.Delete(strConfig, True)
    End Sub

    Private Sub Execute(ParamArray astrSQL() As String)
        Dim oConnection As New ADODB.Connection
        oConnection.Open("Provider=Microsoft.ACE.OLEDB.15.0;Data Source=" & strDatabase)
        For Each strSQL As String In astrSQL
            oConnection.Execute(strSQL)
        Next
        oConnection.Close()
    End Sub

    ''' <summary>Sets Alex Admin's e-mail settings, starts the engine with these arguments and returns its log.</summary>
    Private Function Run_Engine(ByVal strSettings As String, Optional ByVal strArguments As String = "") As String
        If strSettings <> "" Then Execute("UPDATE EmailSettings SET " & strSettings)
        ' The clean-up helper that each engine run starts ends every running engine 25 seconds later:
        ' an earlier run's helper about to do so is waited for.
        Do While Process.GetProcesses().Any(Function(p) Clean_Up_Age(p) > 15 AndAlso Clean_Up_Age(p) < 28)
            Threading.Thread.Sleep(1000)
        Loop
        Dim oStart As New ProcessStartInfo("mono", """" & Path.Combine(strInstall, "torvolio-sync-svc-21.1.exe") & """ " & strArguments)
        oStart.UseShellExecute = False
        oStart.WorkingDirectory = strInstall
        oStart.EnvironmentVariables("XDG_CONFIG_HOME") = strConfig
        oStart.EnvironmentVariables("MONO_IOMAP") = "all"
        oStart.EnvironmentVariables("TORVOLIO_OUTLOOK_STORE") = Path.Combine(strWork, "OutlookStore")
        Using oEngine As Process = Process.Start(oStart)
            Assert.True(oEngine.WaitForExit(300000), "The engine did not end.")
        End Using
        Return String.Join(vbLf, Directory.GetFiles(Path.Combine(strWork, "pcrmlog")).Select(Function(f) File.ReadAllText(f)))
    End Function

    ''' <summary>Seconds since the process started, if it is the clean-up helper; else -1.</summary>
    Private Function Clean_Up_Age(ByVal oProcess As Process) As Double
        Try
            If File.ReadAllText("/proc/" & oProcess.Id & "/cmdline").Contains("syveVelCleanup.exe") Then Return (Now - oProcess.StartTime).TotalSeconds
        Catch ex As Exception
        End Try
        Return -1
    End Function

    ''' <summary>The matchup table's rows as "address action" (inbox rows) or "address action sent".</summary>
    Private Function Matchup_Rows() As List(Of String)
        Dim lstRows As New List(Of String)
        Dim rstRows As New ADODB.Recordset
        rstRows.Open("SELECT * FROM EmailMatchup1 ORDER BY Email_Address", "Provider=Microsoft.ACE.OLEDB.15.0;Data Source=" & strDatabase, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        Do While Not rstRows.EOF
            lstRows.Add(LCase(rstRows.Fields("Email_Address").Value) & " " & rstRows.Fields("iActionTaken").Value & If(CBool(rstRows.Fields("InboxItem").Value), "", " sent"))
            rstRows.MoveNext()
        Loop
        rstRows.Close()
        Return lstRows
    End Function

    ''' <summary>The ACT! histories as "contact: regarding [attachment file]".</summary>
    Private Function Histories() As List(Of String)
        Dim xDatabase As XElement = XElement.Load(Path.Combine(strWork, "Sample.xml"))
        Return (From h In xDatabase.<History>, l In xDatabase.<HistoryContact>, c In xDatabase.<Contact>
                Where Not h.<ID>.Value.StartsWith("55555555") AndAlso l.<HISTORYID>.Value = h.<ID>.Value AndAlso c.<ID>.Value = l.<CONTACTID>.Value
                Select c.<FULLNAME>.Value & ": " & h.<REGARDING>.Value & If(h.<ATTACHMENT>.Value Is Nothing, "", " " & Path.GetExtension(h.<ATTACHMENT>.Value))).ToList()
    End Function

    Private Function Store_Item(ByVal strFolder As String, ByVal strSubject As String) As XElement
        Return Directory.GetFiles(Path.Combine(strWork, "OutlookStore", strFolder), "*.item").Select(Function(f) XElement.Load(f)).FirstOrDefault(Function(x) x.<Subject>.Value.Contains(strSubject))
    End Function

    ''' <summary>A mail put in a folder of the store, as Outlook receives or sends it.</summary>
    Private Sub Add_Mail(ByVal strFolder As String, ByVal strSubject As String, ByVal strSenderAddress As String, ByVal strBody As String, Optional ByVal strCategories As String = "")
        Dim strEntryID As String = Guid.NewGuid().ToString("N").ToUpper()
        Call <item Class="IPM.Note"><EntryID><%= strEntryID %></EntryID><Subject><%= strSubject %></Subject><Body><%= strBody %></Body><Categories><%= strCategories %></Categories>
                 <SenderName><%= strSenderAddress %></SenderName><SenderEmailAddress><%= strSenderAddress %></SenderEmailAddress><SentOn>2026-12-10T10:00:00</SentOn><ReceivedTime>2026-12-10T10:01:00</ReceivedTime>
                 <Recipient><Name>Alex Admin</Name><Address>alex.admin@example.com</Address></Recipient></item>.Save(Path.Combine(strWork, "OutlookStore", strFolder, strEntryID & ".item"))
    End Sub

    ''' <summary>The ACT! rows of a table (Contact, Activity, Opportunity, ...) whose field has this value.</summary>
    Private Function ACT_Rows(ByVal strTable As String, ByVal strField As String, ByVal strValue As String) As List(Of XElement)
        Return XElement.Load(Path.Combine(strWork, "Sample.xml")).Elements(strTable).Where(Function(x) x.Element(strField) IsNot Nothing AndAlso x.Element(strField).Value = strValue).ToList()
    End Function

    ''' <summary>Form parse: the web form's fields by label, the e-mail address being the one searched.</summary>
    Private Sub Add_Web_Form_Settings()
        For Each astrField As String() In {New String() {"TBL_CONTACT.FIRSTNAME", "First Name:"}, New String() {"TBL_CONTACT.LASTNAME", "Last Name:"}, New String() {"TBL_CONTACT.BUSINESS_EMAIL", "Email:"},
                                           New String() {"TBL_CONTACT.COMPANYNAME", "Company:"}}
            Execute("INSERT INTO Email_Parsing_Strategy (User_IndexID, strACTFieldID, strLabel, strEndLabel) VALUES (1, '" & astrField(0) & "', '" & astrField(1) & "', 'EL10')")
        Next
    End Sub

    <Fact>
    Public Sub Mails_Are_Filed_On_The_Contacts_They_Come_From_Or_Go_To()
        Dim strLog As String = Run_Engine("")

        Assert.Contains("Inbox Email Integration Done.", strLog)
        Assert.Equal({"John Baker: Order for next week .msg", "Lena Fischer: Quote follow-up .msg", "Maria Lopez: Delivery schedule for March .msg", "Priya Shah: Meeting notes .msg"},
                     Histories().OrderBy(Function(h) h))
        Assert.Equal({" 1 sent", " 1 sent", "john.baker@bakery.example 1", "lena.fischer@fischer.example 1 sent", "mailer-daemon@example.com 4", "maria@lopez-logistics.example 1", "pat.newman@unknown-sender.example 4", "priya@shah.example 1 sent"}, Matchup_Rows())
        Assert.NotNull(Store_Item("Inbox", "Order for next week"))
    End Sub

    <Fact>
    Public Sub Filed_Mails_Are_Tagged_Categorised_And_Moved()
        For Each strFolder As String In {"Inbox", "Sent Items"}
            Directory.CreateDirectory(Path.Combine(strWork, "OutlookStore", strFolder, "Filed"))
            Call <folder EntryID=<%= "F11ED" & strFolder.Length %> Kind="6"/>.Save(Path.Combine(strWork, "OutlookStore", strFolder, "Filed", "folder.xml"))
        Next

        Run_Engine("bolEmailTagEnabled = True, strEmailTagText = '[ACT]', bolCategoriesAddByEmailAddress = True, strCategoriesAddByEmailAddress = 'In ACT', bolUnmatchedCategories = True, strUnmatchedEmailCategory = 'Not in ACT', " &
                   "iInboxActionsAfterIntegration = 2, InboxDestinationFolderEntryID = 'F11ED5', InboxDestinationFolderStoreID = '" & Store_ID & "', " &
                   "iSentItemsActionsAfterIntegration = 2, SentItemsDestinationFolderEntryID = 'F11ED10', SentItemsDestinationFolderStoreID = '" & Store_ID & "'")

        Assert.Equal({"[ACT] Order for next week", "In ACT"}, {Store_Item("Inbox/Filed", "Order").<Subject>.Value, Store_Item("Inbox/Filed", "Order").<Categories>.Value})
        Assert.Null(Store_Item("Inbox", "Order"))
        Assert.Equal("[ACT] Meeting notes", Store_Item("Sent Items/Filed", "Meeting").<Subject>.Value)
        Assert.Equal("Not in ACT", Store_Item("Inbox", "Question about").<Categories>.Value)
    End Sub

    <Fact>
    Public Sub A_Code_In_The_Subject_Line_Files_The_Mail_On_That_Contact()
        Add_Mail("Inbox", "Your order {kenji@sato-trading.example}", "shop@webshop.example", "Order received.")

        Run_Engine("iMatchingStrategy = 1, strMatchingStrategyBegin = '{', strMatchingStrategyEnd = '}'")

        Assert.Contains("Kenji Sato: Your order {kenji@sato-trading.example} .msg", Histories())
    End Sub

    <Fact>
    Public Sub A_Web_Form_Creates_The_Contact_With_An_Activity_And_An_Opportunity_Round_Robin()
        Add_Web_Form_Settings()
        Execute("INSERT INTO RoundRobinUserList (Form_User_Index, UserName, ACTUserID, Enabled, OrderNumber, bolLastProcessed) VALUES (1, 'Chris Sales', '11111111-0000-0000-0000-000000000002', True, 1, True)",
                "INSERT INTO RoundRobinUserList (Form_User_Index, UserName, ACTUserID, Enabled, OrderNumber, bolLastProcessed) VALUES (1, 'Sam Support', '11111111-0000-0000-0000-000000000003', True, 2, False)")
        Add_Mail("Inbox", "Web form: quote request", "forms@webshop.example", Web_Form_From_Nora_Quinn)

        Run_Engine("iMatchingStrategy = 2, strParsingSubjectLine = 'web form', iParseFieldIDSelection = 0, iSubjectLineMatchStrategy = 2, iComboFormParseOwnershipStrategy = 1, " &
                   "bolFormNewContactScheduleActivity = True, strFormNewContactActivityType = 'Call', strFormNewContactActivityRegarding = 'Call about the quote', iParseActivityNewContactEndDateOffset = 1, " &
                   "bolFormNewContactOpp = True, strformNewContactOppName = 'Quote for Quinn'")

        Dim xContact As XElement = ACT_Rows("Contact", "FULLNAME", "Nora Quinn").Single()
        Assert.Equal({"nora@quinn.example", "Quinn Ltd", "11111111-0000-0000-0000-000000000003"}, {xContact.<BUSINESS_EMAIL>.Value, xContact.<COMPANYNAME>.Value, xContact.<RECORDMANAGERID>.Value})
        Assert.Contains("Nora Quinn: Web form: quote request .msg", Histories())
        Dim xActivity As XElement = ACT_Rows("Activity", "REGARDING", "Call about the quote").Single()
        Assert.Equal(1.0, (CDate(xActivity.<ENDTIME>.Value) - CDate(xActivity.<STARTTIME>.Value)).TotalHours)
        Assert.Equal("11111111-0000-0000-0000-000000000002", ACT_Rows("Opportunity", "NAME", "Quote for Quinn").Single().<RECORDMANAGERID>.Value)
    End Sub

    <Fact>
    Public Sub A_Web_Form_Contact_Goes_To_The_Owner_Its_Field_Names()
        Add_Web_Form_Settings()
        Execute("INSERT INTO FormParseContactFieldList (Form_User_Index, Operand1, Operand1Value, Operand2, Operand2Value, User_Act_Name, User_Act_ID) VALUES (1, 'in', 'Bakery', '', '', 'Sam Support', '11111111-0000-0000-0000-000000000003')",
                "INSERT INTO FormParseContactFieldList (Form_User_Index, Operand1, Operand1Value, Operand2, Operand2Value, User_Act_Name, User_Act_ID) VALUES (1, 'in', 'Quinn', '', '', 'Chris Sales', '11111111-0000-0000-0000-000000000002')")
        Add_Mail("Inbox", "Web form: quote request", "forms@webshop.example", Web_Form_From_Nora_Quinn)

        Run_Engine("iMatchingStrategy = 2, strParsingSubjectLine = 'web form', iParseFieldIDSelection = 0, iSubjectLineMatchStrategy = 2, iComboFormParseOwnershipStrategy = 2, strFormParseOwnershipFieldID = 'TBL_CONTACT.COMPANYNAME'")

        Assert.Equal("11111111-0000-0000-0000-000000000002", ACT_Rows("Contact", "FULLNAME", "Nora Quinn").Single().<RECORDMANAGERID>.Value)
    End Sub

    <Fact>
    Public Sub A_Web_Form_From_A_Known_Address_Updates_The_Contact_And_Schedules_For_Its_Manager()
        Add_Web_Form_Settings()
        Add_Mail("Inbox", "Web form: new address", "forms@webshop.example", "First Name: Kenji" & vbLf & "Last Name: Sato" & vbLf & "Email: kenji@sato-trading.example" & vbLf & "Company: Sato Trading Co" & vbLf)

        Run_Engine("iMatchingStrategy = 2, strParsingSubjectLine = 'web form', iParseFieldIDSelection = 0, iSubjectLineMatchStrategy = 2, iParsingDuplicateAction = 0, " &
                   "bolFormUpdateActivity = True, strFormUpdateActivityType = 'To-do', strFormUpdateActivityRegarding = 'Check the new address'")

        Assert.Equal("Sato Trading Co", ACT_Rows("Contact", "FULLNAME", "Kenji Sato").Single().<COMPANYNAME>.Value)
        Assert.Contains("Kenji Sato: Web form: new address .msg", Histories())
        Assert.Single(ACT_Rows("Activity", "REGARDING", "Check the new address"))
    End Sub

    <Fact>
    Public Sub Unmatched_Mails_Are_Tried_Again_And_Old_Rows_Pruned()
        Execute("INSERT INTO EmailMatchup1 (Date_Record_Created, Email_Address, iActionTaken, InboxItem, Subject, Entry_ID, Store_ID) VALUES (#" & Format(Now.AddDays(-1), "MM/dd/yyyy") & "#, 'maria@lopez-logistics.example', 4, True, 'Delivery schedule for March', '08DF59E827A8FB820A8E5710F8924C3B', '" & Store_ID & "')",
                "INSERT INTO EmailMatchup1 (Date_Record_Created, Email_Address, iActionTaken, InboxItem, Subject, Entry_ID, Store_ID) VALUES (#" & Format(Now.AddDays(-1), "MM/dd/yyyy") & "#, 'pat.newman@unknown-sender.example', 4, True, 'Question about your services', '08DF59E827AB1C6EA42E85CAF1674D9F', '" & Store_ID & "')",
                "INSERT INTO EmailMatchup1 (Date_Record_Created, Email_Address, iActionTaken, InboxItem, Subject, Entry_ID, Store_ID) VALUES (#" & Format(Now.AddDays(-60), "MM/dd/yyyy") & "#, 'old@example.com', 1, True, 'Old', 'OLD', '" & Store_ID & "')")

        ' The integration starts after every mail of the store, so only the matchup table's rows are worked.
        Run_Engine("EmailIntegrationStartDate = #12/20/2026#")

        Assert.Equal({"maria@lopez-logistics.example 1", "pat.newman@unknown-sender.example 4"}, Matchup_Rows())
        Assert.Equal({"Maria Lopez: Delivery schedule for March .msg"}, Histories())
    End Sub

    <Fact>
    Public Sub A_Bounced_Mail_Is_Filed_On_The_Contact_It_Bounced_From_And_Marks_It()
        Execute("INSERT INTO BouncedEmailsIDs (Bounced_Emails_IDS, bolBeginOfSubject) VALUES ('Undeliverable', True)",
                "UPDATE Database_Setting SET iBounceWhatToDoWhenBounce = 1, strBounceFieldToSetID = 'TBL_CONTACT.USER1', strBounceFieldToSetValue = 'Bounced'")

        Run_Engine("bolBouncedEmailCheckEnabled = True")

        Assert.Contains("tom.oneil@harbour.example 1", Matchup_Rows())
        Assert.Contains("Tom O'Neil: Undeliverable: Quote follow-up .msg", Histories())
        Assert.Equal("Bounced", ACT_Rows("Contact", "FULLNAME", "Tom O'Neil").Single().<USER1>.Value)
    End Sub

    <Fact>
    Public Sub Excluded_Mails_And_Excluded_Categories_Are_Not_Filed()
        Execute("INSERT INTO Inbox_Exclusions (InboxField, InboxOperand, InboxValue) VALUES ('Subject', 4, 'Order')",
                "INSERT INTO Sent_Items_Exclusions (SentItemField, SentItemOperand, SentItemValue) VALUES ('Subject', 3, 'Meeting notes')")
        Add_Mail("Inbox", "Our holiday plans", "emma@wilsondesign.example", "See you soon.", "Personal")

        Run_Engine("bolCategoriesExcludeEnabled = True, strCategoriesExcludeValue = 'Personal'")

        Assert.Equal({"Lena Fischer: Quote follow-up .msg", "Maria Lopez: Delivery schedule for March .msg"}, Histories().OrderBy(Function(h) h))
        Assert.Contains("john.baker@bakery.example 9", Matchup_Rows())
    End Sub

    <Fact>
    Public Sub Option_M_Parse_Tests_One_Mail()
        Dim strLog As String = Run_Engine("", "-M 08DF59E827AAF216E363B39DBCF24278")

        Assert.Contains("Email Parse Test. Email Successfully Retrieved.", strLog)
        Assert.Equal({"John Baker: Order for next week .msg"}, Histories().Where(Function(h) Not h.StartsWith("Lena") AndAlso Not h.StartsWith("Priya")))
    End Sub

End Class
