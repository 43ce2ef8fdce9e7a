''' <summary>
''' Deletes unwanted activities belonging to the logged-in user between dStartDate and dEndDate, and
''' lengthens recurring activities whose start equals their end. Button1_Click logs in, fetches the
''' task list sorted by priority, and walks it once, comparing each activity with the one just
''' before it to find duplicates. Whichever checked rule matches first deletes the activity and
''' skips the remaining rules for it. If any duplicates were deleted, the list is fetched and walked
''' a second time. The load handler ticks every option except the empty-Regarding one, and the
''' private function builds a three-part filter that finds cleared activities of one recurring
''' master.
''' </summary>
Public Class frmCleanupActivitiesTable

    ''' <summary>
    ''' dStartDate and dEndDate bound the GetTaskListItems query. They are never assigned in this
    ''' class, so the caller must set both before Button1 is clicked.
    ''' </summary>
    Public dStartDate As DateTime
    Public dEndDate As DateTime

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' The *Previous variables hold the Regarding, start, end and first contact key of the
        ' activity handled just before, and are refreshed at Next_Activity. Duplicates are
        ' therefore detected only between neighbours in sort order.
        Dim strRegardingPrevious As String = ""
        Dim ActivityStartDatePrevious As DateTime
        Dim ActivityEndDatePrevious As DateTime
        Dim dOccurTimePrevious As DateTime
        Dim dOccurEndTimePrevious As DateTime
        Dim strFirstContactPrevious As String = ""
        Dim strFirstContact As String = ""
        Dim strRegarding As String

        ' Temporary licences stop here, before any login or change is made.
        If bolTemporary_License = True Then
            MsgBox("This tool can only be used on the licensed product.")
            Exit Sub
        End If

        Dim ActImportance As New Act.Framework.Activities.ActivityFieldDescriptor(Act.Framework.Activities.ActivityField.Priority)
        Dim ActContact As New Act.Framework.Activities.ActivityFieldDescriptor(Act.Framework.Activities.ActivityField.ActivitiesContactId)
        ' Priority ascending is the only sort applied to the list, and it decides which activities
        ' sit next to each other for the duplicate check.
        Dim objSortCriteria As New Act.Framework.Activities.ActivitySortCriteria(ActImportance, System.ComponentModel.ListSortDirection.Ascending)
        Dim objSortCriteria2 As New Act.Framework.Activities.ActivitySortCriteria(ActContact, System.ComponentModel.ListSortDirection.Ascending)
        Dim i As Integer
        Dim intDuplicate As Integer = 0
        Dim intDeleted As Integer = 0
        Dim intCleared As Integer = 0
        Dim intEmpty As Integer = 0
        Dim intTotal As Integer = 0
        Dim intOrphans As Integer = 0
        ' intLoop counts completed passes over the list and caps the repeat at two.
        Dim intLoop As Integer = 0

        ' retrieve the CalendarDelegationGrantor...
        Dim Grantor As Act.Framework.CalendarDelegates.CalendarDelegateGrantor

        Dim UIDsToInclude(0) As Guid

        ' The current user ID text must parse as a GUID, or the Guid constructor throws before any
        ' status message is shown.
        UIDsToInclude(0) = New Guid(frmMainInterface.txtCurrentUserID.Text)

        Dim ActUserID As New Act.Framework.Activities.ActivityFieldDescriptor(Act.Framework.Activities.ActivityField.UserID)
        Dim ActKeyID As New Act.Framework.Activities.ActivityFieldDescriptor(Act.Framework.Activities.ActivityField.UserID)
        Dim objActivityInFilterCriteria() As Act.Framework.Activities.ActivityInFilterCriteria = New Act.Framework.Activities.ActivityInFilterCriteria() {New Act.Framework.Activities.ActivityInFilterCriteria(ActUserID, UIDsToInclude)}

        If ACTFM Is Nothing Then
            MsgBox("ACTFM is nothing. Exiting...")
            Exit Sub
        End If
        ' The grantor obtained here is passed to every unclear and delete call below.
        Grantor = ACTFM.CalendarDelegates.UserAsDelegationGrantor()

        ToolStripStatusLabel1.Text = "Retrieving Activities for user: " & frmMainInterface.Current_User.Text
        Application.DoEvents()

        Dim strUsername As String = frmMainInterface.txtUsernameLogin.Text
        Dim strPassword As String = frmMainInterface.txtACTUserPassword.Text
        Dim strDatabase As String = frmMainInterface.txtDatabase.Text

        ToolStripStatusLabel1.Text = "Opening Act! Database for user: " & frmMainInterface.Current_User.Text
        Application.DoEvents()

        ' let's open up act for a user...
        Dim LoginStatus As New Login_Record
        ' Logs in with the main form's credentials; on failure the handler exits before any list
        ' is read.
        LoginStatus = ACT_Login_With_Username_And_Password(frmMainInterface.Current_User.Text, strUsername, strPassword, strDatabase, True)

        Dim ActList As Act.Framework.Activities.ActivityList


        If LoginStatus.bolLoginSuccess = False Then
            MsgBox("Failed to login to Act! database.")
            Exit Sub
        End If

' The retry GoTo jumps back here to fetch a fresh list. ActivityIndex restarts at zero because its
' Dim with an initializer runs again when reached.
Start:

        ToolStripStatusLabel1.Text = "Opening Activities List for user: " & frmMainInterface.Current_User.Text
        Application.DoEvents()

        Try
            ' FirstInstanceOnly lists each recurring series once within the date range. Any
            ' exception here ends the handler with a message.
            ActList = ACTFM.Activities.GetTaskListItems(objSortCriteria, Nothing, dStartDate, dEndDate, Act.Framework.Activities.FirstInstanceRestriction.FirstInstanceOnly, False)
        Catch ex As Exception
            MsgBox("Error Opening Activitgies List for User: " & Err.Description, , "torvolio Sync")
            Err.Clear()
            Exit Sub
        End Try


        If (ActList Is Nothing) Then
            MsgBox("There are no activities.", , "torvolio Sync")
            Exit Sub
        End If

        If ActList.Count = 0 Then
            MsgBox("Activities Counts is Zero. There are no activities.", , "torvolio Sync")
            Exit Sub
        End If

        Dim ActivityIndex As Integer = 0
        Dim ActivitiesCount As Integer
        Dim strRegarding2 As String
        Dim bolOrphan As Boolean
        ActivitiesCount = ActList.Count
        strRegarding2 = ""
        ' The loop condition reads ActList.Count on each pass, while ActivitiesCount is used only
        ' in the status text.
        Do While ActivityIndex < ActList.Count
            bolOrphan = False
            ' Writes the current activity's ID, start, end and occur times through
            ' Set_Registry_Data on every iteration, before any change is attempted.
            Set_Registry_Data(400, ActList.Item(ActivityIndex).ActivityId.ToString)
            Set_Registry_Data(402, ActList.Item(ActivityIndex).StartTime.ToString)
            Set_Registry_Data(403, ActList.Item(ActivityIndex).EndTime.ToString)
            Set_Registry_Data(404, ActList.Item(ActivityIndex).OccurTime.ToString)
            Try
                ' A Regarding that fails on ToString is treated as empty, which makes the activity
                ' eligible for the empty rule.
                strRegarding = ActList.Item(ActivityIndex).Regarding.ToString
            Catch ex As Exception
                strRegarding = ""
            End Try

            ' Refreshes the status every 25 items, for example at 0, 25 and 50. DoEvents lets the
            ' form repaint during the long loop.
            If ActivityIndex Mod 25 = 0 Then
                ToolStripStatusLabel1.Text = "Processing Activity " & ActivityIndex & "/" & ActivitiesCount
                Application.DoEvents()
            End If


            ' An activity with no contacts is marked as an orphan. Otherwise the key of its first
            ' contact is kept for the duplicate comparison.
            If ActList.Item(ActivityIndex).ActivityContacts.Count = 0 Then
                bolOrphan = True
            Else
                Try
                    strFirstContact = ActList.Item(ActivityIndex).ActivityContacts.Item(0).Key.ToString
                Catch ex As Exception

                    Err.Clear()
                    strFirstContact = ""

                End Try
            End If

            ' The rules run in a fixed order: empty, orphan, duplicate, cleared, deleted, then
            ' recurring fix. Each deleting rule jumps to Next_Activity, so an activity is handled
            ' by at most one of them.
            If chkEmpty.Checked = True Then
                If Len(strRegarding) = 0 Then
                    ' A cleared activity is uncleared before the delete. A failed unclear is
                    ' swallowed and the delete is still tried.
                    If ActList.Item(ActivityIndex).IsCleared Or ActList.Item(ActivityIndex).IsClearedWithHistory Then
                        Try
                            ACTFM.Activities.UnClearActivity(ActList.Item(ActivityIndex), Grantor)
                        Catch ex As Exception
                            Err.Clear()
                        End Try
                    End If
                    Try
                        ACTFM.Activities.DeleteActivity(ActList.Item(ActivityIndex), Grantor, False)
                        ' The counter rises only when DeleteActivity returns without throwing.
                        intEmpty = intEmpty + 1
                    Catch ex As Exception
                        Err.Clear()
                    End Try
                    GoTo Next_Activity
                End If
            End If

            If chkOrphans.Checked = True Then
                If bolOrphan = True Then
                    If ActList.Item(ActivityIndex).IsCleared Or ActList.Item(ActivityIndex).IsClearedWithHistory Then
                        Try
                            ACTFM.Activities.UnClearActivity(ActList.Item(ActivityIndex), Grantor)
                        Catch ex As Exception
                            Err.Clear()
                        End Try
                    End If
                    Try
                        ACTFM.Activities.DeleteActivity(ActList.Item(ActivityIndex), Grantor, False)
                        intEmpty = intEmpty + 1
                    Catch ex As Exception
                        Err.Clear()
                    End Try
                    GoTo Next_Activity
                End If
            End If

            If chkDuplicates.Checked = True Then
                Try
                    strRegarding2 = ActList.Item(ActivityIndex).Regarding.ToString
                Catch ex As Exception
                    Err.Clear()
                    strRegarding2 = ""
                End Try

                ' A duplicate must first have the same Regarding text as the previous activity.
                If strRegardingPrevious = strRegarding2 Then

                    ' A non-recurring candidate must also match the previous start and end per
                    ' CompareFullDate, and have the same first contact key. A recurring candidate
                    ' only needs the same start date per CompareDateOnly.
                    If Is_This_Activity_Recurring(ActList.Item(ActivityIndex)) = False Then
                        If CompareFullDate(ActivityStartDatePrevious, ActList.Item(ActivityIndex).StartTime) And _
                            CompareFullDate(ActivityEndDatePrevious, ActList.Item(ActivityIndex).EndTime) And _
                            strFirstContactPrevious = strFirstContact Then
                            If ActList.Item(ActivityIndex).IsCleared Or ActList.Item(ActivityIndex).IsClearedWithHistory Then
                                Try
                                    ACTFM.Activities.UnClearActivity(ActList.Item(ActivityIndex), Grantor)
                                Catch ex As Exception
                                    Err.Clear()
                                End Try
                            End If
                            Try
                                ACTFM.Activities.DeleteActivity(ActList.Item(ActivityIndex), Grantor, False)
                                intDuplicate = intDuplicate + 1
                            Catch ex As Exception
                                Err.Clear()
                            End Try
                            GoTo Next_Activity
                        End If
                    Else
                        ' For recurring duplicates, UseMasterRecord and the True argument direct
                        ' the delete at the series master. This branch does not unclear the
                        ' activity first.
                        If CompareDateOnly(ActivityStartDatePrevious, ActList.Item(ActivityIndex).StartTime) Then

                            'Process deleting rocurring master
                            ActList.Item(ActivityIndex).RecurChangeOption = Act.Framework.Activities.RecurringChangeOption.UseMasterRecord
                            Try
                                ACTFM.Activities.DeleteActivity(ActList.Item(ActivityIndex), Grantor, True)
                                intDuplicate = intDuplicate + 1
                            Catch ex As Exception
                                Err.Clear()
                            End Try
                            GoTo Next_Activity
                        End If
                    End If
                End If
            End If

            If chkCleared.Checked = True Then
                ' Cleared activities already flagged as deleted are excluded here and fall through
                ' to the deleted rule.
                If (ActList.Item(ActivityIndex).IsCleared = True Or ActList.Item(ActivityIndex).IsClearedWithHistory) And Not ActList.Item(ActivityIndex).IsDeleted Then
                    Try
                        ACTFM.Activities.UnClearActivity(ActList.Item(ActivityIndex), Grantor)
                    Catch ex As Exception
                        Err.Clear()
                    End Try
                    Try
                        ACTFM.Activities.DeleteActivity(ActList.Item(ActivityIndex), Grantor, False)
                        intCleared = intCleared + 1
                    Catch ex As Exception
                        Err.Clear()
                    End Try
                    GoTo Next_Activity
                End If

            End If

            If chkDeleted.Checked = True Then
                If ActList.Item(ActivityIndex).IsDeleted = True Then

                    Try
                        ' Deleted-flagged activities are deleted again through the API without
                        ' being uncleared.
                        ACTFM.Activities.DeleteActivity(ActList.Item(ActivityIndex), Grantor, False)
                        intDeleted = intDeleted + 1
                    Catch ex As Exception
                        Err.Clear()
                    End Try
                    GoTo Next_Activity
                End If
            End If
            If chkFixRecurring.Checked = True Then
                If Is_This_Activity_Recurring(ActList.Item(ActivityIndex)) Then
                    ' A zero-length recurring activity has its end moved 5 minutes later and is
                    ' saved with Update. For example, 09:00 to 09:00 becomes 09:00 to 09:05.
                    If ActList.Item(ActivityIndex).StartTime = ActList.Item(ActivityIndex).EndTime Then
                        Try
                            ActList.Item(ActivityIndex).EndTime = DateAdd(DateInterval.Minute, 5, ActList.Item(ActivityIndex).EndTime)
                            ActList.Item(ActivityIndex).Update()
                        Catch ex As Exception
                            Err.Clear()
                        End Try

                    End If
                End If
            End If
' Every path, including deletions, arrives here. The current activity's values therefore become
' the comparison baseline for the next one, even when it was just deleted.
Next_Activity:
            Try
                strRegardingPrevious = ActList.Item(ActivityIndex).Regarding.ToString
            Catch ex As Exception
                Err.Clear()
                strRegardingPrevious = ""
            End Try
            ActivityStartDatePrevious = ActList.Item(ActivityIndex).StartTime
            ActivityEndDatePrevious = ActList.Item(ActivityIndex).EndTime
            dOccurTimePrevious = ActList.Item(ActivityIndex).OccurTime
            dOccurEndTimePrevious = ActList.Item(ActivityIndex).OccurEndTime
            Try
                If ActList.Item(ActivityIndex).ActivityContacts.Count > 0 Then
                    strFirstContactPrevious = ActList.Item(ActivityIndex).ActivityContacts.Item(0).Key.ToString
                Else
                    strFirstContactPrevious = ""
                End If


            Catch ex As Exception
                Err.Clear()
                strFirstContactPrevious = ""
            End Try
            ActivityIndex = ActivityIndex + 1
        Loop

        ' intDuplicate is never reset between passes. Deleting duplicates in pass one leaves
        ' intLoop at 1 and triggers a rerun, while after pass two intLoop is 2 and processing
        ' stops.
        intLoop = intLoop + 1

        If intDuplicate <> 0 And intLoop < 2 Then GoTo Start

        ToolStripStatusLabel1.Text = "Processing Done"
        Application.DoEvents()

        MsgBox("Activity Table Cleanup Finished. ", , "torvolio Sync")
    End Sub

    Private Sub frmCleanupActivitiesTable_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' chkEmpty keeps its designer default, so deleting activities with an empty Regarding must
        ' be chosen by hand.
        chkCleared.Checked = True
        chkDeleted.Checked = True
        chkDuplicates.Checked = True
        chkFixRecurring.Checked = True
        chkOrphans.Checked = True
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns the cleared activities of the given master ID that belong to the accessor's user,
    ''' from d_ACT_BeginDate to two years after now. Any runtime error returns Nothing through the
    ''' On Error handler.
    ''' </summary>
    Private Function Get_ActivityList_By_MasterActivityID_That_Is_Cleared(ByVal strMasterActivityID As String, ByVal MyACTAccessor As Act.Framework.ActivityAccessors.ActivityAccessor) As Act.Framework.Activities.ActivityList
        On Error GoTo L1
        Get_ActivityList_By_MasterActivityID_That_Is_Cleared = Nothing

        Dim ActivityGuid As Guid
        Dim UIDsToInclude(0) As Guid

        Dim bytecheck(0) As Byte

        ' strMasterActivityID must be a GUID string; otherwise control jumps to L1 and the
        ' function returns Nothing.
        ActivityGuid = New Guid(strMasterActivityID)
        Dim ActKeyID As New Act.Framework.Activities.ActivityFieldDescriptor(Act.Framework.Activities.ActivityField.Key)
        Dim arrRecurringActivityList As New System.Collections.ArrayList()

        UIDsToInclude(0) = ActivityGuid
        Dim objKeyActivityInFilterCriteria As New Act.Framework.Activities.ActivityInFilterCriteria(New Act.Framework.Activities.ActivityFieldDescriptor(Act.Framework.Activities.ActivityField.ActivitiesMasterActivityId), UIDsToInclude)
        UIDsToInclude(0) = MyACTAccessor.Key

        Dim objSecurityActivityInFilterCriteria As New Act.Framework.Activities.ActivityInFilterCriteria(New Act.Framework.Activities.ActivityFieldDescriptor(Act.Framework.Activities.ActivityField.UserID), UIDsToInclude)

        ' ACTIVITY_IS_CLEARED only works if by itself
        bytecheck(0) = 255
        Dim objClearedActivityInFilterCriteria As New Act.Framework.Activities.ActivityInFilterCriteria(New Act.Framework.Activities.ActivityFieldDescriptor(Act.Framework.Activities.ActivityField.Cleared), bytecheck)
        arrRecurringActivityList.Add(objKeyActivityInFilterCriteria)
        arrRecurringActivityList.Add(objSecurityActivityInFilterCriteria)
        arrRecurringActivityList.Add(objClearedActivityInFilterCriteria)

        ' The criteria are gathered in an ArrayList and copied into a typed array sized Count - 1,
        ' which holds all three elements, because GetTaskListItems takes an array.
        Dim arrActivityFilterCriteria(arrRecurringActivityList.Count - 1) As Act.Framework.Activities.IActivityFilterCriteria
        arrRecurringActivityList.CopyTo(arrActivityFilterCriteria)

        Dim dteLimitTwoYearsFrmNowDate As DateTime = DateAdd(DateInterval.Year, 2, Now())

        ' No sort is given, and NoRestriction returns every matching instance rather than only the
        ' first instance of each series.
        Return ACTFM.Activities.GetTaskListItems(Nothing, arrActivityFilterCriteria, d_ACT_BeginDate, dteLimitTwoYearsFrmNowDate, Act.Framework.Activities.FirstInstanceRestriction.NoRestriction, False)

L0:
        Exit Function
' The error handler sets the result to Nothing, and Resume L0 clears the error and exits the
' function.
L1:
        Get_ActivityList_By_MasterActivityID_That_Is_Cleared = Nothing
        Resume L0
    End Function
End Class
