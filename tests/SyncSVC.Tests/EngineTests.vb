Imports Microsoft.Win32
Imports Sync_SVC

''' <summary>
''' The sync engine started as the user starts it: torvolio-sync-svc-21.1.exe under Mono, on the work
''' folder that the main window's first start made (MainWindowWorld): its licence trial, its sync
''' database and the ACT! sample database it logged on to, with two users set up in it for sync (Alex
''' Admin, the administrator, and Chris Sales; Sam Support not checked), and the Outlook store.
''' </summary>
Public Class EngineTests
    Implements IDisposable

    ''' <summary>
    ''' The config home is unique to each test, and the engine's work folder lies under it.
    ''' MainWindowWorld is built in a field initialiser, so the window's first start has already run
    ''' when the constructor body sets up users.
    ''' </summary>
    Private ReadOnly strInstall As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(GetType(EngineTests).Assembly.Location), "..", "..", "..", "install"))
    Private ReadOnly strConfig As String = Path.Combine(Path.GetTempPath(), "SyncSVC.Tests." & Guid.NewGuid().ToString("N"))
    Private ReadOnly strWork As String = Path.Combine(strConfig, "torvolio-Sync-2014")
    Private ReadOnly oMainWindow As New MainWindowWorld(strInstall, strConfig)

    Public Sub New()
        ' Only these two users are set up for sync. The third sample user stays unchecked, which
        ' the no-argument test relies on.
        oMainWindow.Set_Up_User("Alex Admin", "admin")
        oMainWindow.Set_Up_User("Chris Sales", "chris")
        ' Folder detection (setting 350) off in the window's menu: Alex Admin's empty Tasks folder
        ' would force each of his runs to a full update.
        MainWindowWorld.Click(oMainWindow.Window.MenuItem146)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The window world is disposed first, then the whole config tree, work folder included, is
        ' deleted.
        oMainWindow.Dispose()
        Directory.Delete(strConfig, True)
    End Sub

    ''' <summary>Closes the main window, which saves its settings, then starts the engine with these arguments and returns its log.</summary>
    Private Function Run_Engine(ByVal strArguments As String) As String
        If oMainWindow.Window.Visible Then oMainWindow.Window.Close()
        ' Mono keeps registry changes in memory until the key is flushed, and the licence routines
        ' leave their key open; the engine reads the files.
        Using oLicence As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Active Setup\Installed Components\{MSFT09ASD20KLJ-DSAFLOEI9309-EIJ90948IJIODL}")
            oLicence.Flush()
        End Using
        ' The engine runs from the install folder with the same config home as the window, so it
        ' finds the work folder. The store variable names the folder that Outlook_Folder also
        ' opens.
        Dim oStart As New ProcessStartInfo("mono", """" & Path.Combine(strInstall, "torvolio-sync-svc-21.1.exe") & """ " & strArguments)
        oStart.UseShellExecute = False
        oStart.WorkingDirectory = strInstall
        oStart.EnvironmentVariables("XDG_CONFIG_HOME") = strConfig
        oStart.EnvironmentVariables("MONO_IOMAP") = "all"
        oStart.EnvironmentVariables("TORVOLIO_OUTLOOK_STORE") = Path.Combine(strWork, "OutlookStore")
        ' The log folder is removed before each run, so the returned text holds only this run's
        ' log files. If a run made no log folder, reading it below would fail.
        If Directory.Exists(Path.Combine(strWork, "pcrmlog")) Then Directory.Delete(Path.Combine(strWork, "pcrmlog"), True)
        MainWindowWorld.End_Fresh_Cleanups()
        Using oEngine As Process = Process.Start(oStart)
            ' The engine gets at most five minutes; one still running fails the test.
            Assert.True(oEngine.WaitForExit(300000), "The engine did not end.")
        End Using
        ' The log files are joined with line feeds, in the order GetFiles returns them.
        Return String.Join(vbLf, Directory.GetFiles(Path.Combine(strWork, "pcrmlog")).Select(Function(f) File.ReadAllText(f)))
    End Function

    <Fact>
    Public Sub Start_Without_Arguments_Processes_Each_Enabled_User()
        Set_Registry_Data(500, False)
        Dim strLog As String = Run_Engine("")

        ' With no arguments, each enabled user is processed: both set-up users appear and the
        ' unchecked one does not. The trial warning goes both to the log and to Sample.xml in the
        ' work folder.
        Assert.Contains("YOUR LICENSE WILL EXPIRE IN", strLog)
        Assert.Contains("License will expire on", File.ReadAllText(Path.Combine(strWork, "Sample.xml")))
        Assert.Contains("PROCESSING USER: ALEX ADMIN", strLog)
        Assert.Contains("PROCESSING USER: CHRIS SALES", strLog)
        Assert.DoesNotContain("PROCESSING USER: SAM SUPPORT", strLog)
        Assert.Contains("--- SYNCHRONIZATION COMPLETED --- ", strLog)
        ' The start seeds the performance flag (setting 92) and leaves the log folder (setting 78) unset.
        Assert.Equal("False", Get_Application_Registry_Data(92))
        Assert.Equal("", Get_Application_Registry_Data(78))
    End Sub

    ''' <summary>The Outlook store the engine works on, opened here as the engine opens it.</summary>
    Private Function Outlook_Folder(ByVal iFolder As Redemption.rdoDefaultFolders) As Redemption.RDOFolder
        ' The variable is set in this process too, so the session opens the engine's store. Each
        ' call makes a new session, which reads the store as the last run left it.
        Environment.SetEnvironmentVariable("TORVOLIO_OUTLOOK_STORE", Path.Combine(strWork, "OutlookStore"))
        Dim oSession As New Redemption.RDOSession
        oSession.Logon()
        Return oSession.GetDefaultFolder(iFolder)
    End Function

    ''' <summary>The ACT! sample database the engine works on, logged on as Alex Admin.</summary>
    Private Function ACT_Database() As Act.Framework.ActFramework
        ' Each call logs on afresh as the administrator, so its reads follow the engine's latest
        ' run.
        Dim oACT As New Act.Framework.ActFramework
        oACT.LogOn(Path.Combine(strWork, "Sample.pad"), "Alex Admin", "admin")
        Return oACT
    End Function

    <Fact>
    Public Sub ACT_Contacts_Go_To_Outlook_And_A_Second_Run_Changes_Nothing()
        ' The first run brings 12 contacts to Outlook, and each one's BillingInformation holds its
        ' ACT! contact ID, which ties the two Lopez records together. A second run on unchanged
        ' data must report zero for each count and leave 12.
        Run_Engine("-N 1 ""Alex Admin""")
        Dim oContacts As Redemption.RDOFolder = Outlook_Folder(Redemption.rdoDefaultFolders.olFolderContacts)
        Dim colItems As List(Of Object) = oContacts.Items.Cast(Of Object).ToList()
        Dim oMaria As Object = colItems.Single(Function(o) o.LastName = "Lopez")
        Assert.Equal(12, colItems.Count)
        Assert.Equal("Maria", oMaria.FirstName)
        Assert.Equal(CStr(ACT_Database().Contacts.GetContacts(Nothing).Cast(Of Act.Framework.Contacts.Contact).Single(Function(c) c.LastName = "Lopez").ID.ToString), oMaria.BillingInformation)

        Dim strSecondRun As String = Run_Engine("-N 1 ""Alex Admin""")
        Assert.Contains("Outlook added: 0, Outlook updated: 0, Outlook removed: 0", strSecondRun)
        Assert.Contains("Outlook calendar added: 0, updated: 0", strSecondRun)
        Assert.Equal(12, Outlook_Folder(Redemption.rdoDefaultFolders.olFolderContacts).Items.Count)
    End Sub

    <Fact>
    Public Sub Contact_Added_In_Outlook_Goes_To_ACT_And_One_Deleted_In_ACT_Leaves_Outlook()
        Run_Engine("-N 1 ""Alex Admin""")
        ' Between the runs, a contact is added in Outlook and another deleted in ACT!, so the
        ' second run must carry each change across in its own direction.
        Dim oNew As Object = Outlook_Folder(Redemption.rdoDefaultFolders.olFolderContacts).Items.Add()
        oNew.FirstName = "Nora"
        oNew.LastName = "Quinn"
        oNew.Save()
        Dim oACT As Act.Framework.ActFramework = ACT_Database()
        oACT.Contacts.DeleteContact(oACT.Contacts.GetContacts(Nothing).Cast(Of Act.Framework.Contacts.Contact).Single(Function(c) c.LastName = "Baker"))

        Run_Engine("-N 1 ""Alex Admin""")

        Assert.Contains(ACT_Database().Contacts.GetContacts(Nothing).Cast(Of Act.Framework.Contacts.Contact), Function(c) c.FirstName = "Nora" And c.LastName = "Quinn")
        Assert.DoesNotContain(Outlook_Folder(Redemption.rdoDefaultFolders.olFolderContacts).Items.Cast(Of Object), Function(o) o.LastName = "Baker")
    End Sub

    <Fact>
    Public Sub Contact_Deleted_In_Outlook_Leaves_ACT_When_Only_That_Removal_Is_Checked()
        ' Selecting the user and calling DoEvents lets the window load that user's settings before
        ' the boxes change. The change is saved when Run_Engine closes the window.
        oMainWindow.Window.ListUsers.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "Alex Admin").Selected = True
        Application.DoEvents()
        oMainWindow.Window.chkRemoveACTWhenDelInOutlook.Checked = True
        oMainWindow.Window.chkRemoveOutlookWhenDelInACT.Checked = False
        Run_Engine("-N 1 ""Alex Admin""")
        Outlook_Folder(Redemption.rdoDefaultFolders.olFolderContacts).Items.Cast(Of Object).Single(Function(o) o.LastName = "Baker").Delete()

        Dim strLog As String = Run_Engine("-N 1 ""Alex Admin""")

        Assert.DoesNotContain(ACT_Database().Contacts.GetContacts(Nothing).Cast(Of Act.Framework.Contacts.Contact), Function(c) c.LastName = "Baker")
        ' The log must count exactly one ACT! removal.
        Assert.Contains("ACT! contacts added: 0, updated: 0, removed: 1", strLog)
    End Sub

    <Fact>
    Public Sub Expired_Licence_Stops_The_Sync()
        ' The key is opened writable and every value is saved first, so the Finally block can put
        ' the trial back for later tests.
        Dim oHidden As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Active Setup\Installed Components\{MSFT09ASD20KLJ-DSAFLOEI9309-EIJ90948IJIODL}", True)
        Dim dicSaved As Dictionary(Of String, Object) = oHidden.GetValueNames().ToDictionary(Function(n) n, Function(n) oHidden.GetValue(n))
        Try
            ' The trial's expiry date moved to yesterday, as when its days have run out.
            Set_Registration_Data(2, DateAdd(DateInterval.Day, -1, Today))
            ' The key is flushed so that the engine sees the change, as in Run_Engine.
            oHidden.Flush()
            Dim strLog As String = Run_Engine("")

            ' An expired trial is logged, and the engine stops before processing any user.
            Assert.Contains("YOUR LICENSE HAS EXPIRED", strLog)
            Assert.DoesNotContain("PROCESSING USER", strLog)
            Assert.DoesNotContain("--- SYNCHRONIZATION COMPLETED --- ", strLog)
        Finally
            For Each oValue As KeyValuePair(Of String, Object) In dicSaved
                oHidden.SetValue(oValue.Key, oValue.Value)
            Next
            oHidden.Flush()
        End Try
    End Sub

    <Fact>
    Public Sub ACT_Activities_Go_To_Calendar_And_Tasks_And_A_Second_Run_Changes_Nothing()
        Dim oChris As Act.Framework.ActFramework = Add_Todo_For_Chris()
        ' One occurrence of the weekly series deleted in ACT!.
        oChris.Activities.DeleteActivity(oChris.Activities.GetActivityList(Nothing, Nothing, #12/14/2026#, #12/15/2026#).Cast(Of Act.Framework.Activities.Activity).First(Function(a) a.Regarding = "Weekly team stand-up"), Nothing)
        ' New ACT! contacts kept out of Outlook: new to-dos still go to tasks.
        oMainWindow.Window.ListUsers.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "Chris Sales").Selected = True
        Application.DoEvents()
        oMainWindow.Window.chkContactsAddNewACTToOutlook.Checked = False

        ' The first run gives three calendar items and one task. The new to-do still goes to
        ' tasks, not the calendar, even with new ACT! contacts kept out of Outlook.
        Dim strFirstRun As String = Run_Engine("-N 1 ""Chris Sales""")
        Assert.Contains("Outlook calendar added: 3, updated: 0, removed: 0", strFirstRun)
        Assert.Contains("Outlook tasks added: 1, updated: 0, removed: 0", strFirstRun)
        Dim rstSettings As New ADODB.Recordset
        ' The settings row for user index 2 is read straight from the work folder's sync database.
        ' After the run, both last-update times must be today or later.
        rstSettings.Open("SELECT * FROM User_Sync_Settings WHERE User_IndexID = 2", "Provider=Microsoft.ACE.OLEDB.15.0;Data Source=" & Path.Combine(strWork, "123syncU1Index.accdb"), ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        Assert.True(CDate(rstSettings.Fields("Intelligent_Updater_Contact_Last_Update").Value) >= Today)
        Assert.True(CDate(rstSettings.Fields("Intelligent_Updater_Calendar_Last_Update").Value) >= Today)
        rstSettings.Close()
        Dim colCalendar As List(Of Object) = Outlook_Folder(Redemption.rdoDefaultFolders.olFolderCalendar).Items.Cast(Of Object).ToList()
        Dim colTasks As List(Of Object) = Outlook_Folder(Redemption.rdoDefaultFolders.olFolderTasks).Items.Cast(Of Object).ToList()
        ' The call's BillingInformation holds its ACT! ID, and its Start is compared in UTC.
        Dim oCall As Object = colCalendar.Single(Function(o) CStr(o.Subject).Contains("Call Maria about delivery schedule"))
        Assert.Equal("44444444-0000-0000-0000-000000000001", oCall.BillingInformation)
        Assert.Equal(#12/16/2026 10:00:00 AM#, CDate(oCall.Start).ToUniversalTime())
        Assert.Contains(colCalendar, Function(o) CStr(o.Subject).Contains("Meeting with John Baker"))
        Assert.DoesNotContain(colCalendar, Function(o) CStr(o.Subject).Contains("Order brochures"))
        Assert.Contains(colTasks, Function(o) CStr(o.Subject).Contains("Order brochures"))
        ' The series arrives as Outlook recurrence type 1, which is weekly. The occurrence a week
        ' after the deleted one starts at 9:00 UTC, while the deleted date has no occurrence, so
        ' GetOccurence throws.
        Dim oSeries As Redemption.RDORecurrencePattern = colCalendar.Single(Function(o) CStr(o.Subject).Contains("Weekly team stand-up")).GetRecurrencePattern()
        Assert.Equal(1, oSeries.RecurrenceType)
        Assert.Equal(#12/21/2026 9:00:00 AM#, oSeries.GetOccurence(#12/21/2026#).Start.ToUniversalTime())
        Assert.ThrowsAny(Of Exception)(Function() oSeries.GetOccurence(#12/14/2026#))

        ' The second run adds and updates nothing, and both folders keep their counts.
        Dim strSecondRun As String = Run_Engine("-N 1 ""Chris Sales""")
        Assert.Contains("Outlook calendar added: 0, updated: 0, removed: 0", strSecondRun)
        Assert.Contains("Outlook tasks added: 0, updated: 0, removed: 0", strSecondRun)
        Assert.Equal(colCalendar.Count, Outlook_Folder(Redemption.rdoDefaultFolders.olFolderCalendar).Items.Count)
        Assert.Equal(colTasks.Count, Outlook_Folder(Redemption.rdoDefaultFolders.olFolderTasks).Items.Count)
    End Sub

    ''' <summary>The ACT! database as Chris Sales, with a to-do of his own added.</summary>
    Private Function Add_Todo_For_Chris() As Act.Framework.ActFramework
        ' Logging on as the second user makes the to-do his own. It is three days ahead at 9:00,
        ' with its end equal to its start.
        Dim oChris As New Act.Framework.ActFramework
        oChris.LogOn(Path.Combine(strWork, "Sample.pad"), "Chris Sales", "chris")
        Dim oTodo As Act.Framework.Activities.ActivityTemplate = oChris.Activities.CreateActivity(Act.Framework.Activities.StandardActivityType.ToDo)
        oTodo.Regarding = "Order brochures"
        oTodo.StartTime = Today.AddDays(3).AddHours(9)
        oTodo.EndTime = oTodo.StartTime
        oTodo.Update()
        Return oChris
    End Function

    <Fact>
    Public Sub Activities_Changed_Cleared_Deleted_Or_Added_On_One_Side_Reach_The_Other()
        Dim oChris As Act.Framework.ActFramework = Add_Todo_For_Chris()
        ' Two calls, four days ahead at 15:00 and 15 minutes long, give the Outlook side items to
        ' delete and change after the first run.
        For Each strRegarding As String In {"Call Tom about the invoice", "Call Priya about the review"}
            Dim oCall As Act.Framework.Activities.ActivityTemplate = oChris.Activities.CreateActivity(Act.Framework.Activities.StandardActivityType.Call)
            oCall.Regarding = strRegarding
            oCall.StartTime = Today.AddDays(4).AddHours(15)
            oCall.EndTime = oCall.StartTime.AddMinutes(15)
            oCall.Update()
        Next
        Run_Engine("-N 1 ""Chris Sales""")
        Dim colActivities As List(Of Act.Framework.Activities.Activity) = oChris.Activities.GetActivityList(Nothing, Nothing, #1/1/2000#, #1/1/2100#).Cast(Of Act.Framework.Activities.Activity).ToList()
        ' On the ACT! side a meeting is renamed, one call cleared and the to-do deleted. On the
        ' Outlook side one call is deleted; after the pause another call is renamed and moved, and
        ' a lunch is added.
        Dim oMeeting As Act.Framework.Activities.Activity = colActivities.First(Function(a) a.Regarding = "Meeting with John Baker")
        oMeeting.Regarding = "Meeting with John Baker and Maria"
        oMeeting.Update()
        oChris.Activities.ClearActivity(colActivities.First(Function(a) a.Regarding = "Call Maria about delivery schedule"), Nothing, Nothing, False, Now, Now, "")
        oChris.Activities.DeleteActivity(colActivities.First(Function(a) a.Regarding = "Order brochures"), Nothing, True)
        Outlook_Folder(Redemption.rdoDefaultFolders.olFolderCalendar).Items.Cast(Of Object).Single(Function(o) CStr(o.Subject).Contains("Call Tom about the invoice")).Delete()
        ' Changes are told by modification times kept to the second.
        Threading.Thread.Sleep(2000)
        Dim oPriya As Object = Outlook_Folder(Redemption.rdoDefaultFolders.olFolderCalendar).Items.Cast(Of Object).Single(Function(o) CStr(o.Subject).Contains("Call Priya about the review"))
        oPriya.Subject = "Call Priya about the new review"
        oPriya.Start = Today.AddDays(5).AddHours(16)
        oPriya.End = Today.AddDays(5).AddHours(16).AddMinutes(15)
        oPriya.Save()
        Dim oLunch As Object = Outlook_Folder(Redemption.rdoDefaultFolders.olFolderCalendar).Items.Add()
        oLunch.Subject = "Lunch with Priya"
        oLunch.Start = Today.AddDays(2).AddHours(12)
        oLunch.End = Today.AddDays(2).AddHours(13)
        oLunch.Save()

        ' The second run must carry every change across. The rename, the clear and the deletion
        ' reach Outlook; the lunch, the deleted call and the moved start (day 5 at 16:00) reach
        ' ACT!.
        Dim strLog As String = Run_Engine("-N 1 ""Chris Sales""")
        Dim colCalendar As List(Of Object) = Outlook_Folder(Redemption.rdoDefaultFolders.olFolderCalendar).Items.Cast(Of Object).ToList()
        Assert.Contains(colCalendar, Function(o) CStr(o.Subject).Contains("Meeting with John Baker and Maria"))
        Assert.DoesNotContain(colCalendar, Function(o) CStr(o.Subject).Contains("Call Maria"))
        Assert.Empty(Outlook_Folder(Redemption.rdoDefaultFolders.olFolderTasks).Items.Cast(Of Object).Where(Function(o) CStr(o.Subject).Contains("Order brochures")))
        Dim colACT As List(Of Act.Framework.Activities.Activity) = ACT_Database().Activities.GetActivityList(Nothing, Nothing, #1/1/2000#, #1/1/2100#).Cast(Of Act.Framework.Activities.Activity).ToList()
        Assert.Contains(colACT, Function(a) a.Regarding = "Lunch with Priya")
        Assert.DoesNotContain(colACT, Function(a) a.Regarding = "Call Tom about the invoice")
        Assert.Equal(Today.AddDays(5).AddHours(16), colACT.Single(Function(a) a.Regarding = "Call Priya about the new review").StartTime)
    End Sub

    <Fact>
    Public Sub Meeting_Shared_By_Users_And_Deleted_In_One_Users_Outlook_Stays_In_ACT_For_The_Others()
        ' The first user syncs the shared meeting, then deletes it from his own Outlook.
        Run_Engine("-N 1 ""Alex Admin""")
        Outlook_Folder(Redemption.rdoDefaultFolders.olFolderCalendar).Items.Cast(Of Object).Single(Function(o) CStr(o.Subject).Contains("Weekly team stand-up")).Delete()

        Run_Engine("-N 1 ""Alex Admin""")

        ' The meeting stays in ACT! with its other attendees and its organizer. The first user's
        ' index row for it is gone, and it is not added back to his Outlook.
        Dim oStandUp As Act.Framework.Activities.Activity = ACT_Database().Activities.GetActivityList(Nothing, Nothing, #12/1/2026#, #12/31/2026#).Cast(Of Act.Framework.Activities.Activity).First(Function(a) a.Regarding = "Weekly team stand-up")
        Assert.Equal({"Chris Sales", "Sam Support"}, oStandUp.ActivityContacts.Cast(Of Act.Framework.Contacts.Contact).Select(Function(c) c.FullName))
        Assert.Equal("Chris Sales", oStandUp.Organizer.Name)
        Dim rstIndex As New ADODB.Recordset
        ' The activity ID goes straight into the query text, and the connection opens the work
        ' folder's sync database directly.
        rstIndex.Open("SELECT * FROM User1_Activities WHERE ACT_Item_ID = '" & oStandUp.ID.ToString() & "'", "Provider=Microsoft.ACE.OLEDB.15.0;Data Source=" & Path.Combine(strWork, "123syncU1Index.accdb"), ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        Assert.True(rstIndex.EOF)
        rstIndex.Close()
        Assert.DoesNotContain(Outlook_Folder(Redemption.rdoDefaultFolders.olFolderCalendar).Items.Cast(Of Object), Function(o) CStr(o.Subject).Contains("Weekly team stand-up"))
    End Sub

    <Fact>
    Public Sub Occurrence_Deleted_In_Outlook_Leaves_The_Other_Months_Of_A_Monthly_Series_In_ACT()
        Dim oChris As New Act.Framework.ActFramework
        oChris.LogOn(Path.Combine(strWork, "Sample.pad"), "Chris Sales", "chris")
        ' A monthly meeting on the 1st from next February: its March occurrence is 28 or 29 days later.
        Dim dFebruary As Date = New Date(Today.Year + 1, 2, 1, 9, 0, 0)
        Dim oSeries As Act.Framework.Activities.ActivityTemplate = oChris.Activities.CreateActivity(Act.Framework.Activities.StandardActivityType.Meeting)
        oSeries.Regarding = "Monthly review"
        oSeries.StartTime = dFebruary
        oSeries.EndTime = dFebruary.AddHours(1)
        oSeries.RecurSpec.Period = Act.Framework.Activities.ActivityRecurPeriod.Monthly
        oSeries.RecurSpec.Frequency = 1
        oSeries.RecurSpec.IsEndless = True
        oSeries.Update()
        Run_Engine("-N 1 ""Chris Sales""")
        ' The pause works as in the earlier activity test. The occurrence deleted is the one a
        ' month after the first.
        Threading.Thread.Sleep(2000)
        Outlook_Folder(Redemption.rdoDefaultFolders.olFolderCalendar).Items.Cast(Of Object).Single(Function(o) CStr(o.Subject).Contains("Monthly review")).GetRecurrencePattern().GetOccurence(dFebruary.AddMonths(1)).Delete()

        Run_Engine("-N 1 ""Chris Sales""")

        ' The range runs from the first day to the day after the second occurrence. It must hold
        ' only the first occurrence's time.
        Dim colACT As List(Of Act.Framework.Activities.Activity) = ACT_Database().Activities.GetActivityList(Nothing, Nothing, dFebruary.Date, dFebruary.AddMonths(1).AddDays(1)).Cast(Of Act.Framework.Activities.Activity).Where(Function(a) a.Regarding = "Monthly review").ToList()
        Assert.Equal({dFebruary}, colACT.Select(Function(a) a.OccurTime))
    End Sub

    <Fact>
    Public Sub Preview_Lists_The_Pending_Actions_And_Synchronize_Applies_Them()
        ' The new Outlook contact gives the preview exactly one pending action.
        Dim oNew As Object = Outlook_Folder(Redemption.rdoDefaultFolders.olFolderContacts).Items.Add()
        oNew.FirstName = "Nora"
        oNew.LastName = "Quinn"
        oNew.Save()
        oMainWindow.Window.Close()
        ' What the engine's start with -I -N 1 "Alex Admin" sets up, in this process.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", strConfig)
        Working_Directory = Get_Application_Registry_Data(1)
        bolInteractive = True
        Total_Command_Line_Users_To_Sync = 1
        Command_Line_Users_To_Sync = {"Alex Admin", Nothing}
        bolSyncCommandLineUsers_ByName = True
        ' The user's answers: Synchronize on the preview, Yes on its question.
        Dim colListed As New List(Of String)
        ' Each form is answered once: HashSet.Add returns False for a form already seen, so the
        ' filter skips it on later ticks.
        Dim colAnswered As New HashSet(Of Form)
        ' The timer ticks on the UI thread and runs only while the sync pumps messages, as its
        ' modal dialogs do.
        Dim oTimer As New Timer With {.Interval = 100}
        AddHandler oTimer.Tick, Sub()
                                    For Each oForm As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) (TypeOf f Is frmPreviewSync Or f.GetType().Name = "MessageBoxForm") AndAlso colAnswered.Add(f)).ToList()
                                        Dim oPreview As frmPreviewSync = TryCast(oForm, frmPreviewSync)
                                        ' Each listed item is recorded as its text and its fourth
                                        ' column.
                                        If oPreview IsNot Nothing Then colListed.AddRange(oPreview.ListItemsToBeDeleted.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & ": " & i.SubItems(3).Text))
                                        ' For the preview this is its DeleteItems button; for a
                                        ' message box it is the Yes button.
                                        Dim oButton As Button = If(oPreview IsNot Nothing, oPreview.DeleteItems, oForm.Controls.OfType(Of Button).First(Function(b) b.Text = "Yes"))
                                        ' The click is posted with BeginInvoke, so it runs after
                                        ' the tick returns rather than nested inside the handler.
                                        oForm.BeginInvoke(Sub() oButton.PerformClick())
                                    Next
                                End Sub
        oTimer.Start()
        Try
            RunSyncEnabled()
        Finally
            ' The shared flags are reset and the status form disposed, so later tests in this
            ' process start without them.
            oTimer.Dispose()
            bolInteractive = False
            bolSyncCommandLineUsers_ByName = False
            frmStatusFormDisplay.Dispose()
            frmStatusFormDisplay = Nothing
        End Try

        ' Exactly one action is listed, and after confirming, the Outlook contact is in ACT!.
        Assert.Equal({"ACTContact_ADD: Contact Added in Outlook"}, colListed)
        Assert.Contains(ACT_Database().Contacts.GetContacts(Nothing).Cast(Of Act.Framework.Contacts.Contact), Function(c) c.FirstName = "Nora" And c.LastName = "Quinn")
    End Sub

    <Fact>
    Public Sub A_Second_Engine_Ends_At_Once()
        MainWindowWorld.End_Fresh_Cleanups()
        ' A process that runs under the engine's name, as an engine still at work.
        Using oFirst As Process = Process.Start("sh", "-c ""sleep 60"" torvolio-sync-svc-21.1.exe")
            ' The half second lets that process start before the engine looks for it. Kill sits in
            ' Finally so the process never outlives the test.
            Threading.Thread.Sleep(500)
            Try
                Dim strLog As String = Run_Engine("")
                ' The engine logs the warning and exits without processing any user.
                Assert.Contains("Warning: An existing torvolio Process of torvolio-sync-svc-21.1 is already executing. Exiting...", strLog)
                Assert.DoesNotContain("PROCESSING USER", strLog)
            Finally
                oFirst.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Group_Sync_Takes_The_Contacts_That_Meet_A_Dynamic_Groups_Rule()
        ' The group is chosen in the window before the run; the settings are saved when Run_Engine
        ' closes the window.
        Sync_Group("Alex Admin", "Managed by Chris")

        Run_Engine("-N 1 ""Alex Admin""")

        ' The contacts Chris Sales manages, none of them linked to the group; David Miller is in no other group.
        Assert.Equal({"David Miller", "John Baker", "Kenji Sato", "Tom O'Neil"}, Outlook_Folder(Redemption.rdoDefaultFolders.olFolderContacts).Items.Cast(Of Object).Select(Function(o) CStr(o.FirstName & " " & o.LastName)).OrderBy(Function(n) n))
    End Sub

    ''' <summary>The user selected in the window syncs only this ACT! group, picked in the dialog of the window's group button.</summary>
    Private Sub Sync_Group(ByVal strUser As String, ByVal strGroup As String)
        ' Conversion type 2 and Button29 open the group dialog. Only top-level nodes are searched,
        ' and exactly one must carry the name.
        oMainWindow.Window.ListUsers.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = strUser).Selected = True
        Application.DoEvents()
        oMainWindow.Window.ComboConversionType.SelectedIndex = 2
        MainWindowWorld.Click(oMainWindow.Window.Button29)
        Dim frmGroups As Sync_Twenty_Ten.frmSelectGroup = Application.OpenForms.OfType(Of Sync_Twenty_Ten.frmSelectGroup).Single()
        frmGroups.TreeViewGroup.SelectedNode = frmGroups.TreeViewGroup.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = strGroup)
        MainWindowWorld.Click(frmGroups.SelectGroup)
    End Sub

    <Fact>
    Public Sub Recurring_Outlook_Meeting_Pairs_Only_With_The_ACT_Series_Of_The_Same_Times_And_Days()
        Dim oChris As Act.Framework.ActFramework = Add_Todo_For_Chris()
        ' This is always the next Monday after today, never today itself. A Wednesday (3) gives
        ' (3+6) Mod 7 = 2 and so 5 days; a Monday (1) gives 7 - 0 = 7, a week on; a Sunday (0)
        ' gives 7 - 6 = 1.
        Dim dMonday As Date = Today.AddDays(7 - (Today.DayOfWeek + 6) Mod 7)
        ' Each subject: Outlook's series (0 daily or 1 weekly on Monday, its hour) and ACT!'s (period, hour), both from the same Monday.
        Dim aPairs As Object(,) = {{"Budget review", 1, 9, Act.Framework.Activities.ActivityRecurPeriod.Daily, 14},
                                   {"Design review", 1, 9, Act.Framework.Activities.ActivityRecurPeriod.Weekly, 14},
                                   {"Sales review", 0, 9, Act.Framework.Activities.ActivityRecurPeriod.Weekly, 9},
                                   {"Sprint review", 1, 11, Act.Framework.Activities.ActivityRecurPeriod.Weekly, 11}}
        ' Each row gives an endless ACT! series and an Outlook meeting with the same subject, both
        ' starting on dMonday. Outlook type 0 is daily; type 1 is weekly, and DayOfWeekMask 2
        ' selects Monday.
        For iPair As Integer = 0 To 3
            Dim oSeries As Act.Framework.Activities.ActivityTemplate = oChris.Activities.CreateActivity(Act.Framework.Activities.StandardActivityType.Meeting)
            oSeries.Regarding = CStr(aPairs(iPair, 0))
            oSeries.StartTime = dMonday.AddHours(CInt(aPairs(iPair, 4)))
            oSeries.EndTime = oSeries.StartTime.AddHours(1)
            oSeries.RecurSpec.Period = CType(aPairs(iPair, 3), Act.Framework.Activities.ActivityRecurPeriod)
            oSeries.RecurSpec.Frequency = 1
            oSeries.RecurSpec.IsEndless = True
            oSeries.Update()
            Dim oMeeting As Object = Outlook_Folder(Redemption.rdoDefaultFolders.olFolderCalendar).Items.Add()
            oMeeting.Subject = aPairs(iPair, 0)
            oMeeting.Start = dMonday.AddHours(CInt(aPairs(iPair, 2)))
            oMeeting.End = dMonday.AddHours(CInt(aPairs(iPair, 2)) + 1)
            Dim oPattern As Redemption.RDORecurrencePattern = oMeeting.GetRecurrencePattern()
            oPattern.RecurrenceType = CInt(aPairs(iPair, 1))
            If oPattern.RecurrenceType = 1 Then oPattern.DayOfWeekMask = 2
            oMeeting.Save()
        Next

        Run_Engine("-N 1 ""Chris Sales""")

        ' Only dMonday itself is read. A paired series shows one ID, and an unpaired one shows
        ' two: the ACT! series and the new one from Outlook. The daily ACT! Budget review must
        ' still start at 14:00, untouched by the Outlook series.
        Dim colACT As List(Of Act.Framework.Activities.Activity) = ACT_Database().Activities.GetActivityList(Nothing, Nothing, dMonday, dMonday.AddDays(1)).Cast(Of Act.Framework.Activities.Activity).ToList()
        ' Days and times, times, days differ: the Outlook series is a new ACT! series. The same series is paired.
        For Each strSubject As String In {"Budget review", "Design review", "Sales review"}
            Assert.Equal(2, colACT.Where(Function(a) a.Regarding = strSubject).Select(Function(a) a.ID).Distinct().Count())
        Next
        Assert.Equal(1, colACT.Where(Function(a) a.Regarding = "Sprint review").Select(Function(a) a.ID).Distinct().Count())
        Assert.Equal(dMonday.AddHours(14), colACT.First(Function(a) a.Regarding = "Budget review" And a.RecurPeriod = Act.Framework.Activities.ActivityRecurPeriod.Daily).StartTime)
    End Sub

    <Fact>
    Public Sub Private_Outlook_Meeting_And_Task_Become_Private_ACT_Activities_And_A_Series_Stays_A_Series()
        ' Index 1 is chosen in both category lists; the Outlook items carry "Private" among their
        ' categories.
        oMainWindow.Window.ComboACTCalendarCategories.SelectedIndex = 1
        oMainWindow.Window.ComboACTTasksCategories.SelectedIndex = 1
        Dim dMonday As Date = Today.AddDays(7 - (Today.DayOfWeek + 6) Mod 7)
        Dim oDentist As Object = Outlook_Folder(Redemption.rdoDefaultFolders.olFolderCalendar).Items.Add()
        oDentist.Subject = "Dentist"
        oDentist.Categories = "Meeting, Private"
        oDentist.Start = dMonday.AddHours(8)
        oDentist.End = dMonday.AddHours(9)
        Dim oPattern As Redemption.RDORecurrencePattern = oDentist.GetRecurrencePattern()
        oPattern.RecurrenceType = 1
        oPattern.DayOfWeekMask = 2
        oDentist.Save()
        Dim oErrand As Object = Outlook_Folder(Redemption.rdoDefaultFolders.olFolderTasks).Items.Add()
        oErrand.Subject = "Pick up the passport"
        oErrand.Categories = "To-do, Private"
        oErrand.DueDate = dMonday.AddHours(17)
        oErrand.Save()

        ' One to-do is added. The eight-day range holds the weekly series on both Mondays, so
        ' there are two private, weekly Dentist occurrences, and the task becomes a private
        ' activity.
        Dim strLog As String = Run_Engine("-N 1 ""Chris Sales""")

        Assert.Contains("ACT! to-dos added: 1, updated: 0", strLog)
        Dim colACT As List(Of Act.Framework.Activities.Activity) = ACT_Database().Activities.GetActivityList(Nothing, Nothing, dMonday, dMonday.AddDays(8)).Cast(Of Act.Framework.Activities.Activity).ToList()
        Assert.All(colACT.Where(Function(a) a.Regarding = "Dentist"), Sub(a) Assert.True(a.IsPrivate And a.RecurPeriod = Act.Framework.Activities.ActivityRecurPeriod.Weekly))
        Assert.Equal(2, colACT.Where(Function(a) a.Regarding = "Dentist").Count())
        Assert.True(colACT.Single(Function(a) a.Regarding = "Pick up the passport").IsPrivate)
    End Sub

    <Fact>
    Public Sub Group_Sync_Brings_The_Contacts_Of_The_Groups_Activities_And_Removes_Them_When_The_Activity_Leaves_The_Group()
        ' The visit has one contact who is in the Customers group and one who is not.
        Dim oChris As Act.Framework.ActFramework = Add_Todo_For_Chris()
        Dim colContacts As List(Of Act.Framework.Contacts.Contact) = oChris.Contacts.GetContacts(Nothing).Cast(Of Act.Framework.Contacts.Contact).ToList()
        Dim oVisit As Act.Framework.Activities.ActivityTemplate = oChris.Activities.CreateActivity(Act.Framework.Activities.StandardActivityType.Meeting)
        oVisit.Regarding = "Visit Maria with Olivia"
        oVisit.StartTime = Today.AddDays(2).AddHours(10)
        oVisit.EndTime = oVisit.StartTime.AddHours(1)
        oVisit.ActivityContacts.Add(colContacts.Single(Function(c) c.LastName = "Lopez"))
        oVisit.ActivityContacts.Add(colContacts.Single(Function(c) c.LastName = "Brown"))
        oVisit.Update()
        ' Chris syncs the group Customers (Maria Lopez is in it, Olivia Brown is not) with the contacts of its activities.
        Sync_Group("Chris Sales", "Customers")
        ' The box is set after Sync_Group has selected the user, so it is saved for that user when
        ' Run_Engine closes the window.
        oMainWindow.Window.chkGroupAddActivityRelatedContacts.Checked = True

        Run_Engine("-N 1 ""Chris Sales""")
        Assert.Contains(Outlook_Folder(Redemption.rdoDefaultFolders.olFolderContacts).Items.Cast(Of Object), Function(o) o.LastName = "Brown")

        ' Taking the group member off the visit takes the visit out of the group. The next run
        ' then removes the other contact from Outlook, while the group member stays.
        Dim oLeft As Act.Framework.Activities.Activity = oChris.Activities.GetActivityList(Nothing, Nothing, #1/1/2000#, #1/1/2100#).Cast(Of Act.Framework.Activities.Activity).First(Function(a) a.Regarding = "Visit Maria with Olivia")
        oLeft.ActivityContacts.RemoveAll(Function(c) c.LastName = "Lopez")
        oLeft.Update()
        Run_Engine("-N 1 ""Chris Sales""")
        Dim colOutlook As List(Of Object) = Outlook_Folder(Redemption.rdoDefaultFolders.olFolderContacts).Items.Cast(Of Object).ToList()
        Assert.DoesNotContain(colOutlook, Function(o) o.LastName = "Brown")
        Assert.Contains(colOutlook, Function(o) o.LastName = "Lopez")
    End Sub

End Class
