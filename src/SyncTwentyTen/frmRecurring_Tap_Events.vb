' Scans the signed-in user's recurring activities in an Act! database, using a cutoff date taken
' from dStartTime. Button2 only counts the series that have expired and the ones that are endless.
' Button1 also gives each series that has not expired a new end date, chosen from one combo box
' for each recurrence frequency. Both handlers run the same steps in the same order: license
' check, reading the user ID, login through actLOGIN, and fetching task list items between the
' global begin and end dates. Load sets the default cutoff that both handlers read.
Imports Act.Framework.Activities

Public Class frmRecurring_Tap_Events

    Private Sub ComboWeekly_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboWeekly.SelectedIndexChanged

    End Sub

    Private Sub ComboYearly_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboYearly.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Sets new end dates on recurring series. For example, a DAILY series with ComboDaily set to
    ''' "3 Months", run on 10 April, gets an end date of 10 July. An endless series whose combo is
    ''' "&lt;None&gt;" keeps its endless flag, so iEndlessCounter ends up counting only the endless
    ''' series that were given an end date.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' The temporary-license check comes before any database work, so an unlicensed run never
        ' logs in or writes anything.
        If GlobalVariables.bolTemporary_License = True Then
            MsgBox("This tool can only be used on the licensed product.")
            Exit Sub
        End If
        Dim iLoop As Integer
        Dim SortCriteria_TaskListItems As ActivitySortCriteria
        Dim FieldDescriptor_TaskListItems As ActivityFieldDescriptor
        Dim TaskListItems As ActivityList
        Dim sFirstName As String = ""
        Dim sLastName As String = ""
        Dim sCompany As String = ""

        FieldDescriptor_TaskListItems = New ActivityFieldDescriptor(ActivityField.Regarding)

        SortCriteria_TaskListItems = New ActivitySortCriteria(FieldDescriptor_TaskListItems,
                                                               ComponentModel.ListSortDirection.Ascending)

        Dim iActivityCount As Integer = 0
        Dim i As Integer = 0
        Dim iNewEndlessCounter As Integer = 0
        Dim iExpiredCounter As Integer = 0
        Dim iEndlessCounter As Integer = 0
        Dim iActivityCounter As Integer = 0
        Dim iIgnoredCounter As Integer = 0

        Dim DelegatorDelegationGrantor As Act.Framework.CalendarDelegates.CalendarDelegateGrantor
        Dim DelegatorIDRestricted As Global.System.Guid()
        Dim DescResID As ActivityFieldDescriptor
        Dim DescOther As ActivityFieldDescriptor
        Dim inFilter As ActivityInFilterCriteria()

        If GlobalVariables.ACTFM IsNot Nothing Then DelegatorDelegationGrantor = GlobalVariables.ACTFM.CalendarDelegates.UserAsDelegationGrantor

        ReDim DelegatorIDRestricted(0)
        ' New Guid needs the text to be in Guid format, or it throws. This parse runs before the
        ' ACTFM check below.
        DelegatorIDRestricted(0) = New Guid(GlobalVariables.frmMainInterface.txtCurrentUserID.Text)
        DescResID = New ActivityFieldDescriptor(ActivityField.Id)
        DescOther = New ActivityFieldDescriptor(ActivityField.Id)
        inFilter = {New ActivityInFilterCriteria(DescResID, DelegatorIDRestricted)}


        ' The shared ACTFM object must already exist before login is attempted. The activity query
        ' further down also runs through this same global object.
        If GlobalVariables.ACTFM Is Nothing Then
            MsgBox("ACTFM is nothing. Exiting...")
            Exit Sub
        End If


        ToolStripStatusLabel1.Text = "Retrieving Activities for user: " & GlobalVariables.frmMainInterface.Current_User.Text
        ' Lets the status label repaint while this long synchronous work runs on the UI thread.
        ' Other queued UI events can also run at this point.
        Application.DoEvents()


        Dim sUsername As String
        Dim sPassword As String
        Dim sDB As String
        Dim Return_Record As GlobalVariables.Login_Record
        sUsername = GlobalVariables.frmMainInterface.txtUsernameLogin.Text
        sPassword = GlobalVariables.frmMainInterface.txtACTUserPassword.Text
        sDB = GlobalVariables.frmMainInterface.txtDatabase.Text
        ToolStripStatusLabel1.Text = "Opening Act! Database for user: " & GlobalVariables.frmMainInterface.Current_User.Text
        Application.DoEvents()

        ' Logs in with the current user's display name and the credentials typed on the main form.
        ' The handler stops unless bolLoginSuccess comes back True.
        Return_Record = actLOGIN.ACT_Login_With_Username_And_Password(GlobalVariables.frmMainInterface.Current_User.Text, sUsername, sPassword, sDB, True)

        If Return_Record.bolLoginSuccess = False Then
            MsgBox("Failed to login to Act! database.")
            Exit Sub
        End If


        ToolStripStatusLabel1.Text = "Opening Activities List for user: " & GlobalVariables.frmMainInterface.Current_User.Text
        Application.DoEvents()
        Try
            ' Gets items between GlobalVariables.d_ACT_BeginDate and d_ACT_EndDate, sorted by
            ' Regarding in ascending order, with FirstInstanceRestriction.True passed in.
            TaskListItems = GlobalVariables.ACTFM.Activities.GetTaskListItems(SortCriteria_TaskListItems, Nothing, GlobalVariables.d_ACT_BeginDate, GlobalVariables.d_ACT_EndDate,
                                                                FirstInstanceRestriction.True, False)
        Catch ex As Exception
            ' Inside this Catch, Err.Description holds the message of the caught exception, and
            ' Err.Clear resets the Err object before the handler exits.
            MsgBox("Error Opening Activitgies List for User: " & Err.Description, MsgBoxStyle.OkOnly, "torvolio Sync")
            Err.Clear()
            Exit Sub
        End Try

        If TaskListItems Is Nothing Then
            MsgBox("There are no activities.", MsgBoxStyle.OkOnly, "torvolio Sync")
            Exit Sub
        End If

        ' Both a Nothing list and an empty list end the handler with a message, so the loop below
        ' always starts with at least one item.
        If TaskListItems.Count = 0 Then
            MsgBox("Activities Counts is Zero. There are no activities.", MsgBoxStyle.OkOnly, "torvolio Sync")
            Exit Sub
        End If
        iLoop = 0
        iExpiredCounter = 0
        iEndlessCounter = 0
        iActivityCounter = TaskListItems.Count
        Dim dCheckDate As DateTime

        ' The cutoff is read once, before the loop. Unless the user changes it, it holds the value
        ' Load set, six months before the form opened.
        dCheckDate = dStartTime.Value

        ' TaskListItems.Count is read again on every pass, and iLoop moves forward on every path
        ' through the body, including the Continue for non-recurring items.
        Do While iLoop < TaskListItems.Count
            ' Progress is shown at indexes 0, 25, 50 and so on. This check comes before the
            ' recurrence test, so non-recurring items also trigger an update.
            If iLoop Mod 25 = 0 Then
                ToolStripStatusLabel1.Text = "Activity " & iLoop & "/" & iActivityCounter
                Application.DoEvents()
            End If

            ' Non-recurring activities are skipped without being counted or updated.
            If actLOGIN.Is_This_Activity_Recurring(TaskListItems(iLoop)) = False Then
                iLoop = iLoop + 1
                Continue Do
            End If

            Dim bIgnore As Boolean = False

            ' Expired? Check Date
            Dim oActivity1 As Activity
            oActivity1 = TaskListItems(iLoop)
            ' A series counts as expired only when its end date is strictly before the cutoff.
            ' Expired series are counted and never updated. An end date exactly equal to the
            ' cutoff goes to the Else branch.
            If oActivity1.RecurSpec.EndDate < dCheckDate Then
                iExpiredCounter = iExpiredCounter + 1
            Else
                Dim sActivityRecurFrequency As String

                ' RecurPeriod is matched through its ToString text against the four uppercase
                ' names below. Any other text assigns no end date.
                sActivityRecurFrequency = oActivity1.RecurPeriod.ToString
                Dim recurSpecification As ActivityRecurSpec
                ' Changes are made through recurSpecification and then saved by the Update call on
                ' the list item at the same index.
                recurSpecification = oActivity1.RecurSpec
                ' The old end date and endless flag are saved before the combos are read, so the
                ' check after the Select can tell whether any end date was assigned.
                Dim dOldEndDate As DateTime = recurSpecification.EndDate
                Dim bWasEndless As Boolean = recurSpecification.IsEndless
                If recurSpecification.IsEndless = True Then
                    ' IsEndless is cleared before the combo choice is read; it is restored below
                    ' when no EndDate is set here.
                    recurSpecification.IsEndless = False
                    iEndlessCounter = iEndlessCounter + 1
                End If

                Select Case sActivityRecurFrequency
                    Case "DAILY"
                        ' Each option string must match the combo text exactly. "<None>", or text
                        ' that matches no option, leaves EndDate unchanged. New end dates are
                        ' counted from Now, not from the old end date. For example, "6 Months"
                        ' chosen on 15 March gives 15 September.
                        Select Case ComboDaily.Text
                            Case "<None>"
                            Case "1 Month"
                                recurSpecification.EndDate = DateAdd(DateInterval.Month, 1, Now())
                            Case "3 Months"
                                recurSpecification.EndDate = DateAdd(DateInterval.Month, 3, Now())
                            Case "6 Months"
                                recurSpecification.EndDate = DateAdd(DateInterval.Month, 6, Now())
                            Case "1 Year"
                                recurSpecification.EndDate = DateAdd(DateInterval.Year, 1, Now())
                        End Select
                    Case "WEEKLY"
                        Select Case ComboWeekly.Text
                            Case "<None>"
                            Case "1 Month"
                                recurSpecification.EndDate = DateAdd(DateInterval.Month, 1, Now())
                            Case "3 Months"
                                recurSpecification.EndDate = DateAdd(DateInterval.Month, 3, Now())
                            Case "6 Months"
                                recurSpecification.EndDate = DateAdd(DateInterval.Month, 6, Now())
                            ' The weekly choice accepts both "1 Year" and "1 Years" as a one-year
                            ' span. It is the only choice that offers both a one-month and a
                            ' two-year span.
                            Case "1 Year", "1 Years"
                                recurSpecification.EndDate = DateAdd(DateInterval.Year, 1, Now())
                            Case "2 Years"
                                recurSpecification.EndDate = DateAdd(DateInterval.Year, 2, Now())
                        End Select
                    ' The monthly choice has no one-month option; its shortest span is three
                    ' months.
                    Case "MONTHLY"
                        Select Case ComboMonthly.Text
                            Case "<None>"
                            Case "3 Months"
                                recurSpecification.EndDate = DateAdd(DateInterval.Month, 3, Now())
                            Case "6 Months"
                                recurSpecification.EndDate = DateAdd(DateInterval.Month, 6, Now())
                            Case "1 Year"
                                recurSpecification.EndDate = DateAdd(DateInterval.Year, 1, Now())
                            Case "2 Years"
                                recurSpecification.EndDate = DateAdd(DateInterval.Year, 2, Now())
                        End Select
                    Case "YEARLY"
                        ' The yearly choice counts only in years, from three up to ten.
                        Select Case ComboYearly.Text
                            Case "<None>"
                            Case "3 Years"
                                recurSpecification.EndDate = DateAdd(DateInterval.Year, 3, Now())
                            Case "5 Years"
                                recurSpecification.EndDate = DateAdd(DateInterval.Year, 5, Now())
                            Case "10 Years"
                                recurSpecification.EndDate = DateAdd(DateInterval.Year, 10, Now())
                        End Select
                End Select

                ' If the series was endless and no new end date was assigned, the endless flag is
                ' set back and the count is undone. For example, an endless WEEKLY series with
                ' "<None>" adds 1 and then takes 1 away, a net change of 0.
                If bWasEndless AndAlso recurSpecification.EndDate = dOldEndDate Then
                    recurSpecification.IsEndless = True
                    iEndlessCounter = iEndlessCounter - 1
                End If

                ' Update runs for every recurring series that has not expired, including ones
                ' whose end date and endless flag came out unchanged.
                TaskListItems.Item(iLoop).Update()
            End If
            iLoop = iLoop + 1
        Loop
        ToolStripStatusLabel1.Text = "Processing Done"
        Application.DoEvents()
        ' Reports the number of expired series skipped and the number of endless series that were
        ' given an end date.
        MsgBox("Activity Table Cleanup Finished. " _
               & "Expired (Ignored):  " & iExpiredCounter & ", " _
               & "Endless (Fixed): " & iEndlessCounter, MsgBoxStyle.OkOnly, "torvolio Sync")

    End Sub

    ''' <summary>
    ''' Same steps as Button1 up to the loop, but only counts and never calls Update, so nothing is
    ''' written back.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If GlobalVariables.bolTemporary_License = True Then
            MsgBox("This tool can only be used on the licensed product.")
            Exit Sub
        End If
        Dim iLoop As Integer
        Dim SortCriteria_TaskListItems As ActivitySortCriteria
        Dim FieldDescriptor_TaskListItems As ActivityFieldDescriptor
        Dim TaskListItems As ActivityList
        Dim sFirstName As String = ""
        Dim sLastName As String = ""
        Dim sCompany As String = ""

        FieldDescriptor_TaskListItems = New ActivityFieldDescriptor(ActivityField.Regarding)

        SortCriteria_TaskListItems = New ActivitySortCriteria(FieldDescriptor_TaskListItems,
                                                               ComponentModel.ListSortDirection.Ascending)

        Dim iActivityCount As Integer = 0
        Dim i As Integer = 0
        Dim iNewEndlessCounter As Integer = 0
        Dim iExpiredCounter As Integer = 0
        Dim iEndlessCounter As Integer = 0
        Dim iActivityCounter As Integer = 0
        Dim iIgnoredCounter As Integer = 0

        Dim DelegatorDelegationGrantor As Act.Framework.CalendarDelegates.CalendarDelegateGrantor
        Dim DelegatorIDRestricted As Global.System.Guid()
        Dim DescResID As ActivityFieldDescriptor
        Dim DescOther As ActivityFieldDescriptor
        Dim inFilter As ActivityInFilterCriteria()

        If GlobalVariables.ACTFM IsNot Nothing Then DelegatorDelegationGrantor = GlobalVariables.ACTFM.CalendarDelegates.UserAsDelegationGrantor

        ReDim DelegatorIDRestricted(0)
        DelegatorIDRestricted(0) = New Guid(GlobalVariables.frmMainInterface.txtCurrentUserID.Text)
        DescResID = New ActivityFieldDescriptor(ActivityField.Id)
        DescOther = New ActivityFieldDescriptor(ActivityField.Id)
        inFilter = {New ActivityInFilterCriteria(DescResID, DelegatorIDRestricted)}


        If GlobalVariables.ACTFM Is Nothing Then
            MsgBox("ACTFM is nothing. Exiting...")
            Exit Sub
        End If


        ToolStripStatusLabel1.Text = "Retrieving Activities for user: " & GlobalVariables.frmMainInterface.Current_User.Text
        Application.DoEvents()


        Dim sUsername As String
        Dim sPassword As String
        Dim sDB As String
        Dim Return_Record As GlobalVariables.Login_Record
        sUsername = GlobalVariables.frmMainInterface.txtUsernameLogin.Text
        sPassword = GlobalVariables.frmMainInterface.txtACTUserPassword.Text
        sDB = GlobalVariables.frmMainInterface.txtDatabase.Text
        ToolStripStatusLabel1.Text = "Opening Act! Database for user: " & GlobalVariables.frmMainInterface.Current_User.Text
        Application.DoEvents()

        Return_Record = actLOGIN.ACT_Login_With_Username_And_Password(GlobalVariables.frmMainInterface.Current_User.Text, sUsername, sPassword, sDB, True)

        If Return_Record.bolLoginSuccess = False Then
            MsgBox("Failed to login to Act! database.")
            Exit Sub
        End If


        ToolStripStatusLabel1.Text = "Opening Activities List for user: " & GlobalVariables.frmMainInterface.Current_User.Text
        Application.DoEvents()
        Try
            TaskListItems = GlobalVariables.ACTFM.Activities.GetTaskListItems(SortCriteria_TaskListItems, Nothing, GlobalVariables.d_ACT_BeginDate, GlobalVariables.d_ACT_EndDate,
                                                                FirstInstanceRestriction.True, False)
        Catch ex As Exception
            MsgBox("Error Opening Activitgies List for User: " & Err.Description, MsgBoxStyle.OkOnly, "torvolio Sync")
            Err.Clear()
            Exit Sub
        End Try

        If TaskListItems Is Nothing Then
            MsgBox("There are no activities.", MsgBoxStyle.OkOnly, "torvolio Sync")
            Exit Sub
        End If

        If TaskListItems.Count = 0 Then
            MsgBox("Activities Counts is Zero. There are no activities.", MsgBoxStyle.OkOnly, "torvolio Sync")
            Exit Sub
        End If
        iLoop = 0
        iExpiredCounter = 0
        iEndlessCounter = 0
        iActivityCounter = TaskListItems.Count
        Dim dCheckDate As DateTime

        dCheckDate = dStartTime.Value

        Do While iLoop < TaskListItems.Count
            If actLOGIN.Is_This_Activity_Recurring(TaskListItems(iLoop)) = False Then
                iLoop = iLoop + 1
                Continue Do
            End If

            ' Expired and endless are tested separately, so one series can add to both counters.
            If TaskListItems(iLoop).RecurSpec.EndDate < dCheckDate Then
                iExpiredCounter = iExpiredCounter + 1
            End If

            ' Here the endless test uses IsRecurEndless on the activity, whereas Button1 reads
            ' RecurSpec.IsEndless.
            If TaskListItems(iLoop).IsRecurEndless = True Then
                iEndlessCounter = iEndlessCounter + 1
            End If

            ' This progress check comes after the recurrence skip, so a status update shows only
            ' when the index is a multiple of 25 and the item is recurring.
            If iLoop Mod 25 = 0 Then
                ToolStripStatusLabel1.Text = "Activity " & iLoop & "/" & iActivityCounter
                Application.DoEvents()
            End If

            iLoop = iLoop + 1
        Loop
        ' E is the expired count and T is the endless count. Both are shown in the status bar and
        ' in the message box.
        ToolStripStatusLabel1.Text = "Activity Stats: E: " & iExpiredCounter & ", T: " & iEndlessCounter
        Application.DoEvents()

        MsgBox("Activity Stats: E: " & iExpiredCounter & ", T: " & iEndlessCounter)

    End Sub

    Private Sub frmRecurring_Tap_Events_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Sets the default cutoff to six months before the form opens. For example, opening the
        ' form on 20 August gives 20 February.
        dStartTime.Value = DateAdd(DateInterval.Month, -6, Now())

    End Sub
End Class
