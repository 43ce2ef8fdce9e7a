Imports Act.Framework.Contacts

''' <summary>The ACT! tools, each opened as the main window opens it, run against the ACT! sample database.</summary>
Public Class ActToolsTests
    Inherits ToolsWorld

    <Fact>
    Public Sub ActCleaner_Clears_The_Outlook_No_Date_From_Date_Fields()
        Dim oAct = Act_Database()
        Dim oContact As Contact = oAct.Contacts.GetContacts(Nothing)(3)
        ' Sets a far-future birth date on the fourth contact of the unfiltered list. This is the
        ' date the cleaner's message names. Update saves it so that the tool, which opens the
        ' database on its own, finds it stored.
        oAct.Contacts.GetContactFieldDescriptor("TBL_CONTACT.BIRTHDATE").SetValue(oContact, #1/1/4500#)
        oContact.Update()

        ' The cleaner window is opened directly rather than through a menu. The test closes it
        ' once the click has run.
        Dim frmTool = Open(Of frmACTCleaner)()
        Run(Sub() Click(frmTool.ClearBDaysAndAnniversaries))
        frmTool.Close()

        ' The text is matched anywhere among the recorded messages, not only as the last one. The
        ' restart reminder is part of the same message box text.
        Assert.Contains("Cleaned all contacts of the 1/1/4500 date." & vbCrLf & vbCrLf & "RESTART Act! TO SEE THE CHANGES.", colMessages)
        ' A fresh database handle reads the contact again, so the check sees the stored value
        ' rather than the object changed above. IsDate is false once the field no longer holds a
        ' date.
        oContact = Act_Database().Contacts.GetContacts(Nothing)(3)
        Assert.False(IsDate(Act_Database().Contacts.GetContactFieldDescriptor("TBL_CONTACT.BIRTHDATE").GetValue(oContact)))
    End Sub

    <Fact>
    Public Sub ActCleaner_Deletes_The_Cleared_Recurring_Activities_Only()
        Dim oAct = Act_Database()
        ' FirstOnly asks for only the first instance of each recurring series. First therefore
        ' returns the series itself, which ClearActivity then marks as cleared.
        Dim oStandUp = oAct.Activities.GetTaskListItems(Nothing, Nothing, d_ACT_BeginDate, d_ACT_EndDate, Act.Framework.Activities.FirstInstanceRestriction.FirstOnly, False).Cast(Of Act.Framework.Activities.Activity).First(Function(a) a.Regarding = "Weekly team stand-up")
        ' Both times passed are the current time. Only this series is cleared, so it is the only
        ' one the cleaner may remove.
        oAct.Activities.ClearActivity(oStandUp, Nothing, Nothing, False, Now, Now, "")

        Dim frmTool = Open(Of frmACTCleaner)()
        Run(Sub() Click(frmTool.DeleteClearedRecurring))
        frmTool.Close()

        ' The message is compared exactly, so any change to the tool's wording must be made here
        ' as well.
        Assert.Equal("Cleaned all Thhe Cleared Activities." & vbCrLf & vbCrLf & "RESTART Act! TO SEE THE CHANGES.", colMessages.Last())
        ' Reads the Regarding text of every activity left in the sample window. The cleared series
        ' must be gone and an uncleared call must remain, which shows the delete covers cleared
        ' items only.
        Dim colLeft = Act_Database().Activities.GetActivityList(Nothing, Nothing, d_ACT_BeginDate, d_ACT_EndDate).Cast(Of Act.Framework.Activities.Activity).Select(Function(a) a.Regarding).ToList()
        Assert.DoesNotContain("Weekly team stand-up", colLeft)
        Assert.Contains("Follow-up call with Tom", colLeft)
    End Sub

    <Fact>
    Public Sub Remove_Contacts_After_Date_Lists_The_Contacts_Made_After_It()
        Run(Sub() Click(frmMainInterface.MenuItem173),
            Sub(frmTool As frmRemoveACTContactsAfterDate)
                ' The cut-off is split between a date picker and a time picker. Both are set
                ' before Button2 lists the contacts created after that moment.
                frmTool.dDateToCut.Value = #11/10/2026#
                frmTool.dTimeToCut.Value = #11/10/2026 8:00:00 AM#
                Click(frmTool.Button2)
                ' Four of the twelve sample contacts fall after the cut-off. The status label
                ' repeats the row count.
                Assert.Equal(4, frmTool.listContacts.Items.Count)
                Assert.Equal("Total Contacts: 4", frmTool.ToolStripStatusLabel1.Text)
            End Sub)
        ' Listing alone raises no message box. Only removal would.
        Assert.Empty(colMessages)
    End Sub

    <Fact>
    Public Sub Remove_Notes_Removes_The_Notes_That_Match()
        Run(Sub() Click(frmMainInterface.MenuRemNotesFromACT),
            Sub(frmTool As frmRemoveHistoryAndNotes)
                ' Notes are chosen by text alone. With the date filter unchecked, every note
                ' containing the text qualifies.
                frmTool.chkRemoveNotes.Checked = True
                frmTool.chkMatchString.Checked = True
                frmTool.txtStringMatch.Text = "e-mail"
                frmTool.chkMatchDate.Checked = False
                Click(frmTool.Button1)
            End Sub)
        Assert.Equal("Done removing notes.", colMessages.Last())
        ' After the run, the seventh contact of the list has no notes left.
        Assert.Equal(0, Act_Database().Notes.GetNotes(Nothing, Act_Database().Contacts.GetContacts(Nothing)(6)).Count)
    End Sub
End Class

''' <summary>
''' Tools that pick or replace a value and hand the result back to the main window's fields or to
''' the registry.
''' </summary>
Public Class ActPickerToolsTests
    Inherits ToolsWorld

    <Fact>
    Public Sub Country_Code_Find_And_Replace_Changes_Only_The_Phones_With_That_Code()
        Run(Sub() Click(frmMainInterface.MenuItem133),
            Sub(frmTool As frmCountryCodeFindAndReplace)
                ' Only phones whose country code is 44 are to be rewritten to 353. The checks
                ' below read back every contact's business phone.
                frmTool.txtFindCountryCode.Text = "44"
                frmTool.txtReplaceCountryCode.Text = "353"
                Click(frmTool.Button1)
            End Sub)
        Assert.Equal("Country Code Replacement Done.", colMessages.Last())
        Dim oAct = Act_Database()
        Dim oPhone = oAct.PhoneManager.GetPhoneNumberFieldDescriptor("TBL_CONTACT.BUSINESS_PHONE")
        ' Contacts without a business phone give Nothing and are dropped before their codes are
        ' read.
        Dim colCodes = oAct.Contacts.GetContacts(Nothing).Cast(Of Contact).Select(Function(c) CType(oPhone.GetValue(c), Act.Framework.Phones.PhoneNumber)).Where(Function(p) p IsNot Nothing).Select(Function(p) p.CountryCode).ToList()
        Assert.DoesNotContain("44", colCodes)
        Assert.Equal(2, colCodes.Where(Function(c) c = "353").Count())
        ' Two phones now carry 353, and the eight with code 1 keep it. This shows that other codes
        ' are left alone.
        Assert.Equal(8, colCodes.Where(Function(c) c = "1").Count())
    End Sub

    <Fact>
    Public Sub Country_Code_Picked_From_The_List_Goes_To_The_Main_Window()
        Run(Sub() Click(frmMainInterface.MenuItem57),
            Sub(frmTool As frmCountryCode)
                ' The row is picked by its visible country name. Button2 then accepts the
                ' selection.
                frmTool.ListCountryCodes.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "IRELAND").Selected = True
                Click(frmTool.Button2)
            End Sub)
        ' The picked code reaches the main window's text box and turns on adding the code. It is
        ' also saved to the registry entry read back two lines down.
        Assert.Equal("353", frmMainInterface.txtCountryCode.Text)
        Assert.True(frmMainInterface.chkAddCountryCode.Checked)
        Assert.Equal("353", Get_Application_Registry_Data(63))
    End Sub

    <Fact>
    Public Sub Select_Group_Lists_The_Groups_And_Hands_The_Choice_To_The_Main_Window()
        Run(Sub() Click(frmMainInterface.Button29))
        Dim frmTool = Opened(Of frmSelectGroup)()
        ' The first root node of the group tree is taken as the choice. Its name and ID then go to
        ' two text boxes of the main window.
        frmTool.TreeViewGroup.SelectedNode = frmTool.TreeViewGroup.Nodes(0)
        Click(frmTool.SelectGroup)
        Assert.Equal("Customers", frmMainInterface.txtGroupSelected.Text)
        Assert.Equal("33333333-0000-0000-0000-000000000001", frmMainInterface.txtGroupID.Text)
    End Sub

    <Fact>
    Public Sub Select_History_Type_Sets_The_Task_Or_Calendar_Default()
        Dim strType As String = ""
        Run(Sub()
                ' The login runs in the same action and before the button. The picker therefore
                ' opens on a logged-in session.
                ACT_Login_With_Username_And_Password("Alex Admin", "Alex Admin", "admin", frmMainInterface.txtDatabase.Text, False)
                Click(frmMainInterface.Button14)
            End Sub,
            Sub(frmTool As frmSelectHistoryType)
                ' The first click has nothing selected and must raise the prompt asserted below.
                ' The second click, after a row is selected, accepts it.
                Click(frmTool.Button1)
                strType = frmTool.ListHistoryItems.Items(0).Text
                frmTool.ListHistoryItems.Items(0).Selected = True
                Click(frmTool.Button1)
            End Sub)
        Assert.Equal({"You must first select the history item name."}, colMessages)
        Assert.Equal(strType, frmMainInterface.txtReverseDefaultTaskType.Text)
        ' Only the task default receives the picked type; the calendar default stays empty.
        Assert.Equal("", frmMainInterface.txtReverseDefaultCalendarType.Text)
    End Sub

    <Fact>
    Public Sub Change_Act_Version_Stores_The_Version()
        Run(Sub() Click(frmMainInterface.MenuItem51),
            Sub(frmTool As frmChangeACTVersion)
                ' The version is typed into the combo box text rather than chosen from its list.
                ' The confirmation echoes it, and the registry entry read back holds it.
                frmTool.ComboACTVersionNumber.Text = "21.1"
                Click(frmTool.Button1)
            End Sub)
        Assert.Equal("Act! Version Changed to 21.1", colMessages.Last())
        Assert.Equal("21.1", Get_Application_Registry_Data(116))
    End Sub
End Class

''' <summary>
''' Tools that list, delete, examine or touch the ACT! activities, histories and contacts of the
''' logged-in user.
''' </summary>
Public Class ActActivityToolsTests
    Inherits ToolsWorld

    <Fact>
    Public Sub List_Activities_Shows_The_Users_Activities()
        Dim oProposal = Act_Database().Activities.GetActivityList(Nothing, Nothing, #1/1/2026#, #1/1/2027#).Cast(Of Act.Framework.Activities.Activity).First(Function(a) a.Regarding = "Send proposal to Priya")
        ' Clearing this activity's Regarding and saving it makes the list show a blank first
        ' column for it. No message may be raised.
        oProposal.Regarding = Nothing
        oProposal.Update()
        Click(frmMainInterface.MenuItem58)
        Dim frmTool = Opened(Of frmListACTActivityDetails)()
        frmTool.dStartDate.Value = #1/1/2026#
        frmTool.dEndDate.Value = #1/1/2027#
        Run(Sub() Click(frmTool.btnListFirst50))
        Assert.Empty(colMessages)
        Dim colRegarding = frmTool.ListActActivities.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToList()
        Assert.Contains("Meeting with John Baker", colRegarding)
        ' The emptied activity appears as an empty string in the list.
        Assert.Contains("", colRegarding)
        ' The status label must count exactly the rows listed.
        Assert.Equal("Total Calendar Items: " & colRegarding.Count, frmTool.ToolStripStatusLabel1.Text)
    End Sub

    <Fact>
    Public Sub Delete_Activity_By_Id_From_The_List_Window_Removes_It()
        ' The rogue recurrence examination's last activity, as a previous examination leaves it.
        Set_Registry_Data(405, True)
        ' The second registry write holds the activity ID that the delete window shows prefilled,
        ' as asserted below.
        Set_Registry_Data(400, "44444444-0000-0000-0000-000000000002")
        Click(frmMainInterface.MenuItem58)
        Dim frmTool = Opened(Of frmListACTActivityDetails)()
        Run(Sub()
                ACT_Login_With_Username_And_Password("Alex Admin", "Alex Admin", "admin", frmMainInterface.txtDatabase.Text, False)
                ' Button4 of the list window opens the delete-by-ID window.
                Click(frmTool.Button4)
            End Sub,
            Sub(frmDelete As frmActivityDeleteById)
                Assert.Equal("44444444-0000-0000-0000-000000000002", frmDelete.txtActivityID.Text)
                Click(frmDelete.Button1)
            End Sub)
        Assert.Empty(colMessages)
        ' Only the activity with the prefilled ID is deleted. Another activity from the same year
        ' must remain.
        Assert.DoesNotContain("Meeting with John Baker", Act_Database().Activities.GetActivityList(Nothing, Nothing, #1/1/2026#, #1/1/2027#).Cast(Of Act.Framework.Activities.Activity).Select(Function(a) a.Regarding))
        Assert.Contains("Send proposal to Priya", Act_Database().Activities.GetActivityList(Nothing, Nothing, #1/1/2026#, #1/1/2027#).Cast(Of Act.Framework.Activities.Activity).Select(Function(a) a.Regarding))
    End Sub

    <Fact>
    Public Sub Delete_History_Items_By_Type_Deletes_The_Checked_Types()
        Run(Sub() Click(frmMainInterface.MenuItem167),
            Sub(frmTool As frmDeleteHistoryItemsByType)
                Dim oAct = Act_Database()
                ' History type 10 is looked up by its ID, but it is checked in the list by its
                ' name, since the list holds names.
                Dim strType As String = oAct.Histories.GetHistoryTypes().First(Function(t) t.HistoryTypeId.ToString() = "10").Name
                frmTool.ListHistoryTypes.SetItemChecked(frmTool.ListHistoryTypes.Items.IndexOf(strType), True)
                Click(frmTool.btnDelete)
                ' The sample holds exactly one history of that type.
                Assert.Equal("1 history items deleted.", frmTool.lblStatus.Text)
            End Sub)
        Dim oTom As Contact = Act_Database().Contacts.GetContacts(Nothing).Cast(Of Contact).First(Function(c) c.FirstName = "Tom")
        ' The contact checked here has no histories left after the delete.
        Assert.Equal(0, Act_Database().Histories.GetHistories(Nothing, oTom).Count)
    End Sub

    ''' <summary>The tools of the licensed product, each refused on the trial before it changes anything.</summary>
    <Fact>
    Public Sub The_Trial_Refuses_The_Licensed_Tools()
        ' Activity count before the clicks. It shows afterwards that the refused tools changed
        ' nothing.
        Dim iActivities As Integer = Act_Database().Activities.GetActivityList(Nothing, Nothing, #1/1/2026#, #1/1/2027#).Count
        ' ACT!: removing contacts after a date, the activity and history cleaners.
        Run(Sub() Click(frmMainInterface.MenuItem173), Sub(frmTool As frmRemoveACTContactsAfterDate) Click(frmTool.Button1))
        Run(Sub() Click(frmMainInterface.MenuItem63), Sub(frmTool As frmCleanupActivitiesTable) Click(frmTool.Button1))
        Run(Sub() Click(frmMainInterface.MenuItem73), Sub(frmTool As frmRecurring_Tap_Events) Click(frmTool.Button1))
        ' This menu refuses before any window opens, so Run gets no form handler.
        Run(Sub() Click(frmMainInterface.MenuItem158))
        ' The duplicate history remover is opened directly rather than from a menu.
        Run(Sub() Call New frmDuplicateHistoryRemover().ShowDialog(), Sub(frmTool As frmDuplicateHistoryRemover) Click(frmTool.Button2))
        ' Outlook: the folder clearing tools; e-mail: adding unmatched e-mails.
        For Each oMenu As MenuItem In {frmMainInterface.MenuItem168, frmMainInterface.MenuItem166, frmMainInterface.MenuItem71, frmMainInterface.MenuItem198}
            Run(Sub() Click(oMenu))
        Next
        ' Messages come in click order: five refusals from the ACT! tools, then four from the
        ' Outlook and e-mail menus. Each tool words its refusal itself, so each text must match
        ' its own tool.
        Assert.Equal({"This tool is only valid on the licensed product.", "This tool can only be used on the licensed product.", "This tool can only be used on the licensed product.", "Act! Tools are only available on the licensed product.", "This tool can only be used on the licensed product.",
                      "This tool is only available on the fully licensed product.", "This tool is only available on the fully licensed product.", "This tool is only available on the licensed product.", "This tool is only available with the licensed version."}, colMessages)
        ' Twelve contacts and the unchanged activity count show that nothing was removed.
        Assert.Equal(12, Act_Database().Contacts.GetContacts(Nothing).Count)
        Assert.Equal(iActivities, Act_Database().Activities.GetActivityList(Nothing, Nothing, #1/1/2026#, #1/1/2027#).Count)
    End Sub

    <Fact>
    Public Sub Tickle_Contacts_Touches_Every_Contact()
        ' The sixth contact's modification time before tickling.
        Dim dBefore As Date = Act_Database().Contacts.GetContacts(Nothing)(5).LastModified
        Run(Sub() Click(frmMainInterface.MenuItem109))
        ' The message states how many contacts were touched, which this sample fixes at nine.
        Assert.Equal("All 9 Contacts Tickled....", colMessages.Last())
        Dim oContact As Contact = Act_Database().Contacts.GetContacts(Nothing)(5)
        ' A later LastModified shows a save took place. The unchanged company shows that the field
        ' values were kept.
        Assert.True(oContact.LastModified > dBefore)
        Assert.Equal("Shah Consulting", oContact.Company)
    End Sub

    <Fact>
    Public Sub Stop_Alarms_Clears_The_Alarms_Of_The_Users_Activities_Only()
        Dim oAct = Act_Database()
        ' Alarms are switched on for every instance of two activities in the month window. One of
        ' the two stays alarmed afterwards.
        For Each oActivity In oAct.Activities.GetActivityList(Nothing, Nothing, #12/1/2026#, #12/31/2026#).Cast(Of Act.Framework.Activities.Activity).Where(Function(a) a.Regarding = "Weekly team stand-up" OrElse a.Regarding = "Meeting with John Baker")
            oActivity.IsAlarmed = True
            oActivity.Update()
        Next
        Run(Sub() Click(frmMainInterface.MenuItem184))
        ' Only the current user's activities lose their alarm. The single message names that user.
        Assert.Equal({"All alarms cleared for user: Alex Admin"}, colMessages)
        ' Distinct folds instances that share a Regarding into one entry, so a recurring series
        ' counts once.
        Dim colAlarmed = Act_Database().Activities.GetActivityList(Nothing, Nothing, #12/1/2026#, #12/31/2026#).Cast(Of Act.Framework.Activities.Activity).Where(Function(a) a.IsAlarmed).Select(Function(a) a.Regarding).Distinct()
        Assert.Equal({"Meeting with John Baker"}, colAlarmed)
    End Sub

    <Fact>
    Public Sub Test_Activity_Creation_Creates_A_Call_With_The_Users_Own_Contact()
        Run(Sub() Click(frmMainInterface.MenuItem227))
        ' Assert.Single requires exactly one message, and it must report the activity found by its
        ' external ID.
        Assert.StartsWith("Found Activity by External ID: ", Assert.Single(colMessages))
        ' The activity is created at run time, so it is searched for in today's window.
        Dim oTest = Act_Database().Activities.GetActivityList(Nothing, Nothing, Today, Today.AddDays(1)).Cast(Of Act.Framework.Activities.Activity).First(Function(a) a.Regarding = "1111 Test for ID 1111")
        ' Its single contact must be the record whose ID the main window holds as the user's own.
        Assert.Equal(frmMainInterface.txtContactMyRecordID.Text, oTest.ActivityContacts.Cast(Of Contact).Single().ID.ToString())
    End Sub

    <Fact>
    Public Sub Remove_Activities_After_Date_Previews_And_Removes_The_Activities()
        ' The sample's activities were last edited on 11/12/2026 at 9:00; this one is edited now.
        Act_Database().Activities.GetActivityList(Nothing, Nothing, #1/1/2026#, #1/1/2027#).Cast(Of Act.Framework.Activities.Activity).First(Function(a) a.Regarding = "Meeting with John Baker").Update()
        Run(Sub() Click(frmMainInterface.MenuItem174),
            Sub(frmTool As frmRemoveACTActivitiesAfterDate)
                ' The cut-off lies one minute after the sample's edit time. Only the activity
                ' updated above lies after it.
                frmTool.dDateToCut.Value = #11/12/2026#
                frmTool.dTimeToCut.Value = #11/12/2026 9:01:00 AM#
                ' Button3 previews the activities after the cut-off; Button1 below removes what is
                ' listed.
                Click(frmTool.Button3)
                Assert.Equal({"Meeting with John Baker"}, frmTool.listActivities.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                Assert.Equal("Total Contacts: " & frmTool.listActivities.Items.Count, frmTool.ToolStripStatusLabel1.Text)
                Click(frmTool.Button1)
                ' After removal the list is emptied and the label counts zero.
                Assert.Equal("Total Contacts: 0", frmTool.ToolStripStatusLabel1.Text)
            End Sub)
        Assert.Empty(colMessages)
        Assert.DoesNotContain("Meeting with John Baker", Act_Database().Activities.GetActivityList(Nothing, Nothing, #1/1/2026#, #1/1/2027#).Cast(Of Act.Framework.Activities.Activity).Select(Function(a) a.Regarding))
    End Sub

    <Fact>
    Public Sub Find_Rogue_Activity_Walks_The_Users_Activities_And_Records_The_Last()
        Click(frmMainInterface.MenuItem58)
        Dim frmList = Opened(Of frmListACTActivityDetails)()
        Run(Sub()
                ACT_Login_With_Username_And_Password("Alex Admin", "Alex Admin", "admin", frmMainInterface.txtDatabase.Text, False)
                ' Button3 of the list window opens the rogue finder. Its Button1 then walks the
                ' user's activities.
                Click(frmList.Button3)
            End Sub,
            Sub(frmTool As frmFindRogueActivity) Click(frmTool.Button1))
        Assert.Equal({"No Rogue Recurring Activities Found"}, colMessages)
        ' The registry entries read back hold False and a 36-character value. That is the length
        ' of a hyphenated GUID string, so the last activity's ID was recorded.
        Assert.Equal("False", Get_Application_Registry_Data(406))
        Assert.Equal(36, Get_Application_Registry_Data(400).Length)
    End Sub
End Class
