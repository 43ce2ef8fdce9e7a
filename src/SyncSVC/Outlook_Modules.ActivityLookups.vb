' Looks up activities and tasks for one synced user through ACTFM.Activities. Each lookup builds a
' date window or a set of id filters, queries the activity list and, where needed, scans the
' results itself. The user's accessor GUID comes from
' GlobalVariables.User_Database_Settings(iUserIndex).strACTUniqueID and limits matches to that
' user's own items. Errors in setup go to a label that returns Nothing (or False), while loops
' switch to On Error Resume Next so that one bad item does not end the scan. Once Resume Next is
' set it stays in force for the rest of that procedure.
Imports Act.Framework
Imports Act.Framework.Activities
Imports Act.Framework.ActivityAccessors

Partial Module Outlook_Modules
    ''' <summary>
    ''' Returns False when a same-day recurring instance of the master exists for this user, when an
    ''' activity's RecurSourceActivityId equals the master id, or when setup or the activity list
    ''' query fails. Otherwise it returns True.
    ''' </summary>
    Public Function Is_This_Recurring_Activity_Instance_Deleted(ByVal dActivityInstanceDate As Date, ByVal strMasterActivityID As String, ByVal iUserIndex As Integer) As Boolean
        Dim MyActivity As Activity
        Dim MyActivityList As ActivityList
        Dim iCount As Integer
        Dim Current_Day As Integer
        Dim Current_Month As Integer
        Dim Current_Year As Integer
        Dim DateStart As Date
        Dim DateEnd As Date


        ' Until On Error Resume Next takes over, any failure here, including reading the
        ' delegation grantor on the next line, jumps to MyErrorHandler and the function returns
        ' False.
        On Error GoTo MyErrorHandler

        Dim MySchedulerAccessor As ActivityAccessor = ACTFM.CalendarDelegates.UserAsDelegationGrantor


        ' True is the result whenever the loop finishes without finding a blocking match, and that
        ' includes an empty list.
        Is_This_Recurring_Activity_Instance_Deleted = True

        Current_Day = DatePart(DateInterval.Day, dActivityInstanceDate)
        Current_Month = DatePart(DateInterval.Month, dActivityInstanceDate)
        Current_Year = DatePart(DateInterval.Year, dActivityInstanceDate)

        ' The window runs from one day before the instance to two days after it. For an instance
        ' at the 10th 09:00 this is the 9th 09:00 to the 12th 09:00. Those four days of the month
        ' are always distinct, even across a month end, so the day-of-month test below cannot pick
        ' an activity from another day in the list.
        DateStart = DateAdd(DateInterval.Day, -1, dActivityInstanceDate)
        DateEnd = DateAdd(DateInterval.Day, 2, dActivityInstanceDate)
        ' From here On Error Resume Next replaces MyErrorHandler, so later failures other than a
        ' failed list query skip a statement instead of returning False. Only errors in the setup
        ' above reach the handler.
        On Error Resume Next
        MyActivityList = ACTFM.Activities.GetActivityList(Nothing, Nothing, DateStart, DateEnd)
        If Err.Number <> 0 Then
            Err.Clear()
            If DB_Level.iDB_Activities_Outlook_To_ACT Then PCRM_Status_Handling_Module("GRAIBMAD  1-100-1")
            Return False
        End If

        ' This logs only when the Outlook-to-ACT debug level is on; it does not change the result.
        If DB_Level.iDB_Activities_Outlook_To_ACT Then PCRM_Status_Handling_Module("GRAIBMAD  2: MyActivityList.count: " & MyActivityList.Count)

        ' Items that raise on fetch are cleared and skipped. An item counts only when it belongs
        ' to this user's accessor.
        For iCount = 0 To MyActivityList.Count - 1

            On Error Resume Next
            MyActivity = MyActivityList.Item(iCount)
            If Err.Number <> 0 Then
                Err.Clear()
            Else
                If MyActivity.AccessorId.ToString = GlobalVariables.User_Database_Settings(iUserIndex).strACTUniqueID Then
                    '102EFC - if the recur source activity id matches, it is a mass delete, so return
                    If MyActivity.RecurSourceActivityId.ToString = strMasterActivityID Then
                        Return False
                    End If
                    ' An instance blocks the delete only when it shares the master id, starts on
                    ' the same day of the month as the instance date and is itself recurring.
                    ' Finding one returns False at once.
                    If MyActivity.MasterActivityId.ToString = strMasterActivityID Then
                        If (DatePart(DateInterval.Day, MyActivity.StartTime) = DatePart(DateInterval.Day, dActivityInstanceDate)) Then
                            If DB_Level.iDB_Activities_Outlook_To_ACT Then PCRM_Status_Handling_Module("GRAIBMAD  3: " & MyActivity.ActivityId.ToString)
                            '102EFC - recurrence check instead of legacy check
                            If Is_This_Activity_Recurring(MyActivity) Then
                                If DB_Level.iDB_Activities_Outlook_To_ACT Then PCRM_Status_Handling_Module("GRAIBMAD  4: " & MyActivity.ActivityId.ToString)
                                'exception exists or was established at one time, hence don't delete
                                Is_This_Recurring_Activity_Instance_Deleted = False
                                Exit Function
                            End If
                        End If
                    End If
                End If
            End If
        Next iCount

Exit Function
MyErrorHandler:
        ' Any setup failure ends here with False, the same result as a blocking match.
        Is_This_Recurring_Activity_Instance_Deleted = False
        Exit Function


    End Function

    ''' <summary>
    ''' Returns the first activity found for a master id in a window from one month before Now to
    ''' two years after Now. The window is taken from the current time, not from any instance date.
    ''' Results include first instances and exceptions.
    ''' </summary>
    Public Function Get_Activity_Instance_By_MasterActivityID(ByVal strMasterActivityID As String, _
                                          ByVal iUserIndex As Integer, _
                                          ByVal bolSearchForRecurring As Boolean, _
                                          ByVal bolMatchAccessor As Boolean) As Activity

        Dim MasterActivityID As System.Guid
        Dim AccessorID As System.Guid
        Dim MySourceActivityIDArray(0) As System.Guid
        Dim MyAccessorIDArray(0) As System.Guid
        Dim MyArrayList As New System.Collections.ArrayList
        Dim MySourceActivityIDFilter As ActivityInFilterCriteria
        Dim AccessorIDFilter As ActivityInFilterCriteria
        Dim MyActivityList As ActivityList
        Dim DateStart As Date
        Dim DateEnd As Date
        Dim Filters() As IActivityFilterCriteria
        Dim iCount As Integer


        ' A malformed master id, or a malformed user accessor GUID, raises in the GUID constructor
        ' below, and control jumps to AttemptBasicConnection, which returns Nothing.
        On Error GoTo AttemptBasicConnection
        Dim MySchedulerAccessor As ActivityAccessor = ACTFM.CalendarDelegates.UserAsDelegationGrantor


        ' Nothing remains the result when the list is empty or when the recurring branch exits
        ' early.
        Get_Activity_Instance_By_MasterActivityID = Nothing

        ' Get an ActivityID and an AccessorID
        MasterActivityID = New System.Guid(strMasterActivityID)
        AccessorID = New System.Guid(GlobalVariables.User_Database_Settings(iUserIndex).strACTUniqueID)

        ' Add the SourceActivityID and AccessorID to an array of Guids
        MySourceActivityIDArray(0) = MasterActivityID
        MyAccessorIDArray(0) = AccessorID

        MySourceActivityIDFilter = New ActivityInFilterCriteria( _
                                            New ActivityFieldDescriptor(ActivityField.MasterActivityId), MySourceActivityIDArray)
        AccessorIDFilter = New ActivityInFilterCriteria( _
                                            New ActivityFieldDescriptor(ActivityField.AccessorId), MyAccessorIDArray)

        '********************************************   CHANGE FOR REC #BO1500-01283   *******************************************'
        '========================================================================================================================'
        '============== Include Accessor ID as filter only if the Calling function has requested for the same ===================='
        '========================================================================================================================'


        MyArrayList.Add(MySourceActivityIDFilter)
        ' With bolMatchAccessor False, only the master id filter is used, so activities of any
        ' user with that master can be returned.
        If bolMatchAccessor Then
            MyArrayList.Add(AccessorIDFilter)
        End If

        ' The array is sized to the number of filters actually added, one or two, so CopyTo fills
        ' it exactly.
        ReDim Filters(MyArrayList.Count - 1)
        MyArrayList.CopyTo(Filters)

        DateStart = DateAdd(DateInterval.Month, -1, Now)
        DateEnd = DateAdd(DateInterval.Year, 2, Now)

        MyActivityList = ACTFM.Activities.GetTaskListItems(Nothing, Filters,
                                                           DateStart, DateEnd, _
                                                           FirstInstanceRestriction.FirstInstanceAndExceptions, False)

        '************************************************************'
        'to get the last recurring activity instance #1130
        '************************************************************'
        ' Get the Activity and call the already existing function to check if the Activity is Recurring
        Dim MyActivity As Activity = Nothing

        ' The count is logged before the loop. A failed query before this point has already left
        ' through the error label.
        If DB_Level.iDB_Activities_Outlook_To_ACT Then PCRM_Status_Handling_Module("GAIBMAI: Number of Activities Retrieved for MasterActivityID " & strMasterActivityID & ", count: " & MyActivityList.Count)

        ' Every path in the loop body leaves the function, so only the first item in the list is
        ' ever examined.
        For iCount = 0 To MyActivityList.Count - 1
            On Error Resume Next
            MyActivity = MyActivityList.Item(iCount)
            ' Under Resume Next a failure while building this log line skips only the log, and the
            ' recurring check still runs on the fetched item.
            If DB_Level.iDB_Activities_Outlook_To_ACT Then PCRM_Status_Handling_Module("GAIBMAI: ActivityID: " & MyActivity.ActivityId.ToString() & ", MasterActivityID: " & MyActivity.MasterActivityId.ToString & ", IsCleared: " & MyActivity.IsCleared & ", isclearedWithHistory: " & MyActivity.IsClearedWithHistory)


            ' A recurring first item is returned only when its RecurSourceActivityId string equals
            ' the literal on the next line. Any other value exits and leaves Nothing. A
            ' non-recurring first item is returned as is.
            If Is_This_Activity_Recurring(MyActivity) Then
                If Not (MyActivityList.Item(iCount).RecurSourceActivityId.ToString = "00000000-0000-0000-0000-000000000000") Then
                    Exit Function
                End If
                Get_Activity_Instance_By_MasterActivityID = MyActivityList.Item(iCount)
                Exit Function
            End If

            Get_Activity_Instance_By_MasterActivityID = MyActivityList.Item(iCount)
            Exit Function

        Next iCount

Exit Function
AttemptBasicConnection:
        Get_Activity_Instance_By_MasterActivityID = Nothing
        Exit Function

    End Function
    ''' <summary>
    ''' Finds this user's activity near a start time. An item is returned when its id matches, or
    ''' otherwise when CompareFullDate accepts its start time and, if bolCheckRegarding is set, its
    ''' regarding text matches ignoring case.
    ''' </summary>
    Public Function Get_Activity_Instance_By_StartDate_And_ID(ByVal strActivityID As String, _
                                                              ByVal iUserIndex As Integer, _
                                                              ByVal dStartDate As Date, ByVal bolIsRecurring As Boolean, _
                                                              Optional ByVal strRegarding As String = "", Optional ByVal bolCheckRegarding As Boolean = False) As Activity
        Dim myActivityList As ActivityList
        Dim MyActivity As Activity
        Dim iCount As Integer
        Dim DateStart As Date
        Dim DateEnd As Date
        Dim strTempRegarding As String



        On Error GoTo AttemptBasicConnection
        Dim MySchedulerAccessor As ActivityAccessor = ACTFM.CalendarDelegates.UserAsDelegationGrantor

        ' The search window is five minutes either side of the start, so 10:00 searches 09:55 to
        ' 10:05, and only first instances are returned.
        DateStart = DateAdd(DateInterval.Minute, -5, dStartDate)
        DateEnd = DateAdd(DateInterval.Minute, 5, dStartDate)

        myActivityList = ACTFM.Activities.GetTaskListItems(Nothing, Nothing, DateStart, DateEnd, FirstInstanceRestriction.FirstInstanceOnly)

        MyActivity = Nothing

        ' The list is scanned in order and the first acceptable item wins. An earlier item that
        ' matches by time is therefore returned even when a later item has the exact id.
        For iCount = 0 To myActivityList.Count - 1

            On Error Resume Next

            MyActivity = myActivityList.Item(iCount)

            ' Items of other users are ignored even when their id matches.
            If MyActivity.AccessorId.ToString = GlobalVariables.User_Database_Settings(iUserIndex).strACTUniqueID Then

                If MyActivity.ActivityId.ToString = strActivityID Then
                    Return MyActivity
                Else

                    If bolCheckRegarding Then

                        '945PK - Need to look for the same time and regarding also.
                        strTempRegarding = Check_For_Null_String(MyActivity.Regarding)

                        If UCase(strTempRegarding) = UCase(strRegarding) And CompareFullDate(MyActivity.StartTime, dStartDate) = True Then
                            Return MyActivity
                        End If

                    Else

                        If CompareFullDate(MyActivity.StartTime, dStartDate) = True Then
                            Return MyActivity
                        End If

                    End If

                End If

            End If

        Next iCount

        ' When nothing matches, the loop ends here without assigning a result, so the caller gets
        ' Nothing.
        Exit Function
AttemptBasicConnection:

        Return Nothing

    End Function
    ''' <summary>
    ''' Searches for an activity this user has not yet recorded, with the same subject and a start
    ''' that matches after rounding. Items for which Does_Activity_ID_Exist returns True for this
    ''' user index are skipped.
    ''' </summary>
    Public Function Get_Activity_NEW_Instance_By_StartDate_And_Subject_Line(ByVal iUserIndex As Integer, ByVal dStartDate As Date, _
                                                           ByVal strRegarding As String) As Activity
        Dim myActivityList As ActivityList
        Dim iCount As Integer
        Dim DateStart As Date
        Dim DateEnd As Date


        On Error GoTo AttemptBasicConnection
        Dim MySchedulerAccessor As ActivityAccessor = ACTFM.CalendarDelegates.UserAsDelegationGrantor

        'we should accommodate the resched on recurring create on date+1 scenario '506PK
        DateStart = DateAdd(DateInterval.Day, -1, dStartDate)
        DateEnd = DateAdd(DateInterval.Day, 1, dStartDate)

        Dim strSubjectLine As String = Check_For_Null_String(strRegarding)

        ' The subject is uppercased once here, and each candidate's regarding is uppercased before
        ' it is compared with it.
        strSubjectLine = UCase(strSubjectLine)

        myActivityList = ACTFM.Activities.GetTaskListItems(Nothing, Nothing, DateStart, DateEnd, FirstInstanceRestriction.FirstInstanceOnly)


        For iCount = 0 To myActivityList.Count - 1

            On Error Resume Next

            If Not Does_Activity_ID_Exist(myActivityList.Item(iCount).ActivityId.ToString, iUserIndex) Then
                If myActivityList.Item(iCount).AccessorId.ToString = GlobalVariables.User_Database_Settings(iUserIndex).strACTUniqueID Then

                    Dim strTempRegarding As String = Check_For_Null_String(myActivityList.Item(iCount).Regarding)

                    If UCase(strTempRegarding) = strSubjectLine Then
                        ' Both dates go through Round_Off_The_Date before CompareFullDate, so the
                        ' two values are compared at the same precision.
                        If CompareFullDate(Round_Off_The_Date(myActivityList.Item(iCount).StartTime), Round_Off_The_Date(dStartDate)) = True Then
                            Return myActivityList.Item(iCount)
                        Else
                            '109160425S09: Debug - log date +1 scenarios
                            PCRM_Status_Handling_Module("Get_Activity_NEW_Instance_By_StartDate_And_Subject_Line: New Activity with same subject Line, MyActActivity Startdate: " & Round_Off_The_Date(myActivityList.Item(iCount).StartTime) & ", Search Start Date: " & dStartDate)
                        End If

                    End If

                End If
            End If

        Next iCount

        Exit Function
AttemptBasicConnection:

        Return Nothing

    End Function

    ''' <summary>
    ''' Looks up by external id alone. The user index does not narrow the result, so the first
    ''' instance returned for that id is used, whichever user owns it.
    ''' </summary>
    Public Function Get_Activity_Instance_By_ExternalID(ByVal iUserIndex As Integer, ByVal strExternalID As String) As Activity
        Dim myActivityList As ActivityList

        On Error GoTo AttemptBasicConnection
        Dim MySchedulerAccessor As ActivityAccessor = ACTFM.CalendarDelegates.UserAsDelegationGrantor

        Dim StrArray(0) As String

        StrArray(0) = strExternalID
        ' The single id is wrapped in a one-element array because the lookup takes a set of
        ' external ids.
        myActivityList = ACTFM.Activities.GetActivityInstancesByExternalId(StrArray, FirstInstanceRestriction.FirstInstanceOnly)

        ' An empty result is logged, but execution still goes on to read item 0. If that raises,
        ' control goes to AttemptBasicConnection and the function returns Nothing.
        If myActivityList.Count = 0 Then
            PCRM_Status_Handling_Module("No Activities found for ID: " & strExternalID)
        End If

        Return myActivityList.Item(0)


        Exit Function
AttemptBasicConnection:

        Return Nothing

    End Function
    ''' <summary>
    ''' The task version of the new-instance search. It skips ids that Does_Task_ID_Exist reports
    ''' for this user and then requires this user's accessor, the same regarding ignoring case and a
    ''' matching rounded start date.
    ''' </summary>
    Public Function Get_Tasks_NEW_Instance_By_StartDate_And_Subject_Line(ByVal iUserIndex As Integer, ByVal dStartDate As Date, ByVal bolIsRecurring As Boolean, Optional ByVal strRegarding As String = "") As Activity
        Dim myActivityList As ActivityList
        Dim MyActivity As Activity
        Dim iCount As Integer
        Dim DateStart As Date
        Dim DateEnd As Date

        On Error GoTo AttemptBasicConnection
        Dim MySchedulerAccessor As ActivityAccessor = ACTFM.CalendarDelegates.UserAsDelegationGrantor

        'We have disabled the creation of Recurring Activity from Outlook.
        'Recurring Tasks get handled when the conversion happens from any module

        DateStart = DateAdd(DateInterval.Minute, -1, dStartDate)
        DateEnd = DateAdd(DateInterval.Minute, 1, dStartDate)

        myActivityList = ACTFM.Activities.GetTaskListItems(Nothing, Nothing, DateStart, DateEnd, FirstInstanceRestriction.FirstInstanceOnly)

        MyActivity = Nothing

        For iCount = 0 To myActivityList.Count - 1

            On Error Resume Next

            If Not Does_Task_ID_Exist(myActivityList.Item(iCount).ActivityId.ToString, iUserIndex) Then

                MyActivity = myActivityList.Item(iCount)

                If MyActivity.AccessorId.ToString = GlobalVariables.User_Database_Settings(iUserIndex).strACTUniqueID Then

                    Dim strTempRegarding As String = Check_For_Null_String(MyActivity.Regarding)

                    ' VB's And evaluates both sides, so the date comparison runs even when the
                    ' subject already differs. Any error it raises is skipped under Resume Next.
                    If UCase(strTempRegarding) = UCase(strRegarding) And CompareFullDate(Round_Off_The_Date(MyActivity.StartTime), Round_Off_The_Date(dStartDate)) = True Then
                        Return MyActivity
                    End If
                End If
            End If

        Next iCount

        Exit Function
AttemptBasicConnection:

        Return Nothing

    End Function

    ''' <summary>
    ''' Returns every instance of a master id owned by this user, over a fixed range wide enough to
    ''' cover any stored date. The list is returned directly, with no scanning.
    ''' </summary>
    Public Function Get_ActivityList_By_MasterActivityID(ByVal strMasterActivityID As String, _
                                                         ByVal iUserIndex As Integer) As ActivityList

        Dim MasterActivityID As System.Guid
        Dim AccessorID As System.Guid
        Dim MySourceActivityIDArray(0) As System.Guid
        Dim MyAccessorIDArray(0) As System.Guid
        Dim MyArrayList As New System.Collections.ArrayList
        Dim MySourceActivityIDFilter As ActivityInFilterCriteria
        Dim AccessorIDFilter As ActivityInFilterCriteria
        Dim Filters() As IActivityFilterCriteria


        On Error GoTo AttemptBasicConnection
        Dim MySchedulerAccessor As ActivityAccessor = ACTFM.CalendarDelegates.UserAsDelegationGrantor

        ' A malformed GUID or a failed query leaves this Nothing, so callers must test for Nothing
        ' before using the list.
        Get_ActivityList_By_MasterActivityID = Nothing

        ' Get an ActivityID and an AccessorID
        MasterActivityID = New System.Guid(strMasterActivityID)
        AccessorID = New System.Guid(GlobalVariables.User_Database_Settings(iUserIndex).strACTUniqueID)

        ' Add the SourceActivityID and AccessorID to an array of Guids
        MySourceActivityIDArray(0) = MasterActivityID
        MyAccessorIDArray(0) = AccessorID

        MySourceActivityIDFilter = New ActivityInFilterCriteria( _
                                            New ActivityFieldDescriptor(ActivityField.MasterActivityId), MySourceActivityIDArray)
        AccessorIDFilter = New ActivityInFilterCriteria( _
                                            New ActivityFieldDescriptor(ActivityField.AccessorId), MyAccessorIDArray)

        ' Add the two filters to an ArrayList
        MyArrayList.Add(MySourceActivityIDFilter)
        ' Both filters are always applied here, unlike the lookup by master id that returns one
        ' activity, where the accessor filter is optional.
        MyArrayList.Add(AccessorIDFilter)
        ReDim Filters(MyArrayList.Count - 1)
        MyArrayList.CopyTo(Filters)
        ' AllInstances returns each occurrence and not only the first one. The trailing False is
        ' passed the same way as in the lookup by master id that returns one activity.
        Get_ActivityList_By_MasterActivityID = ACTFM.Activities.GetTaskListItems(Nothing, Filters,
                             New System.DateTime(1754, 1, 1, 12, 0, 0), New System.DateTime(9998, 1, 1, 12, 0, 0), _
                             FirstInstanceRestriction.AllInstances, False)


        Exit Function
AttemptBasicConnection:
        Get_ActivityList_By_MasterActivityID = Nothing
        Exit Function


    End Function

    ''' <summary>
    ''' Same as the list by master id, with a third filter on the Status field taken from the byte
    ''' array below. Only instances whose status matches that value are returned.
    ''' </summary>
    Private Function Get_ActivityList_By_MasterActivityID_That_Is_Cleared(ByVal strMasterActivityID As String, _
                                                                          ByVal iUserIndex As Integer) As ActivityList

        Dim MasterActivityID As System.Guid
        Dim AccessorID As System.Guid
        Dim MySourceActivityIDArray(0) As System.Guid
        Dim MyAccessorIDArray(0) As System.Guid
        Dim MyEnumDescriptor As New ActivityFieldDescriptor(ActivityField.Status)
        Dim Filters() As IActivityFilterCriteria


        On Error GoTo AttemptBasicConnection
        Dim MySchedulerAccessor As ActivityAccessor = ACTFM.CalendarDelegates.UserAsDelegationGrantor

        Get_ActivityList_By_MasterActivityID_That_Is_Cleared = Nothing

        ' Get an ActivityID and an AccessorID
        MasterActivityID = New System.Guid(strMasterActivityID)
        AccessorID = New System.Guid(GlobalVariables.User_Database_Settings(iUserIndex).strACTUniqueID)

        '********************************************   CHANGE FOR REC #BO1500-01283   *******************************************'
        '========================================================================================================================'
        'Added to retrieve only completed activity instances'
        '========================================================================================================================'

        ' Get all activities with MasterActivityID field = strMasterActivityID and AccessorID = MyAccessorID
        ' Add the SourceActivityID and AccessorID to an array of Guids
        Dim MyBoolean As Byte() = New Byte() {255}
        MySourceActivityIDArray(0) = MasterActivityID
        MyAccessorIDArray(0) = AccessorID
        Dim MyEnumIsEqualToSource As New ActivityInFilterCriteria(New ActivityFieldDescriptor(ActivityField.MasterActivityId), MySourceActivityIDArray)
        Dim MyEnumIsEqualToAccessor As New ActivityInFilterCriteria(New ActivityFieldDescriptor(ActivityField.AccessorId), MyAccessorIDArray)
        Dim MyEnumIsCleared As New ActivityInFilterCriteria(New ActivityFieldDescriptor(ActivityField.Status), MyBoolean)

        ' Add the filters to an ArrayList
        Dim MyArrayList As New System.Collections.ArrayList
        MyArrayList.Add(MyEnumIsEqualToSource)
        MyArrayList.Add(MyEnumIsEqualToAccessor)

        'IsCleared
        MyArrayList.Add(MyEnumIsCleared)

        ReDim Filters(MyArrayList.Count - 1)
        MyArrayList.CopyTo(Filters)

        ' The upper bound is two years after the current time, so instances scheduled later than
        ' that are not returned, while the lower bound reaches the earliest date the range allows.
        Dim FetchTaskUpto As Date = DateAdd(DateInterval.Year, 2, Now)

        Get_ActivityList_By_MasterActivityID_That_Is_Cleared = ACTFM.Activities.GetTaskListItems(Nothing, Filters, _
                                                                        New System.DateTime(1754, 1, 1, 12, 0, 0), FetchTaskUpto, _
                                                                        FirstInstanceRestriction.AllInstances, False)

        Exit Function
AttemptBasicConnection:
        Get_ActivityList_By_MasterActivityID_That_Is_Cleared = Nothing
        Exit Function


    End Function
    ''' <summary>
    ''' The filter is on the activity's own Id field and not on its master id, combined with this
    ''' user's accessor. All instances up to two years after Now are returned.
    ''' </summary>
    Private Function Get_ActivityList_By_ReccuringActivityID(ByVal strRecurringActivityID As String, _
                                                             ByVal iUserIndex As Integer) As ActivityList
        Dim RecurringActivityID As System.Guid
        Dim AccessorID As System.Guid
        Dim MySourceActivityIDArray(0) As System.Guid
        Dim MyAccessorIDArray(0) As System.Guid
        Dim MyArrayList As New System.Collections.ArrayList
        Dim MySourceActivityIDFilter As ActivityInFilterCriteria
        Dim AccessorIDFilter As ActivityInFilterCriteria
        Dim Filters() As IActivityFilterCriteria


        On Error GoTo AttemptBasicConnection
        Dim MySchedulerAccessor As ActivityAccessor = ACTFM.CalendarDelegates.UserAsDelegationGrantor
        ' As in the other list lookups, a bad GUID or a failed query returns Nothing instead of an
        ' empty list.
        Get_ActivityList_By_ReccuringActivityID = Nothing

        ' Get a RecurringActivityID and an AccessorID

        RecurringActivityID = New System.Guid(strRecurringActivityID)
        AccessorID = New System.Guid(GlobalVariables.User_Database_Settings(iUserIndex).strACTUniqueID)

        ' Add the RecurringActivityID and AccessorID to an array of Guids
        MySourceActivityIDArray(0) = RecurringActivityID
        MyAccessorIDArray(0) = AccessorID

        MySourceActivityIDFilter = New ActivityInFilterCriteria( _
                                            New ActivityFieldDescriptor(ActivityField.Id), MySourceActivityIDArray)
        AccessorIDFilter = New ActivityInFilterCriteria( _
                                            New ActivityFieldDescriptor(ActivityField.AccessorId), MyAccessorIDArray)

        ' Add the two filters to an ArrayList
        MyArrayList.Add(MySourceActivityIDFilter)
        MyArrayList.Add(AccessorIDFilter)

        ReDim Filters(MyArrayList.Count - 1)
        MyArrayList.CopyTo(Filters)

        Dim FetchTaskUpto As Date = DateAdd(DateInterval.Year, 2, Now)

        Get_ActivityList_By_ReccuringActivityID = ACTFM.Activities.GetTaskListItems(Nothing, Filters, _
                                                                             New System.DateTime(1754, 1, 1, 12, 0, 0), FetchTaskUpto, _
                                                                            FirstInstanceRestriction.AllInstances)

        Exit Function
AttemptBasicConnection:
        Get_ActivityList_By_ReccuringActivityID = Nothing
        Exit Function

    End Function
    ''' <summary>
    ''' The parameter is named as a master id, but it is matched against the Id field.
    ''' bolMatchAccessor decides whether the user's accessor filter is added, and only first
    ''' instances are returned over the full date range.
    ''' </summary>
    Private Function Get_ActivityList_By_ActivityID(ByVal strMasterActivityID As String, _
                                                     ByVal iUserIndex As Integer, _
                                                     ByVal bolSearchForRecurring As Boolean, _
                                                     ByVal bolMatchAccessor As Boolean) As ActivityList

        Dim MasterActivityID As System.Guid
        Dim AccessorID As System.Guid
        Dim MySourceActivityIDArray(0) As System.Guid
        Dim MyAccessorIDArray(0) As System.Guid
        Dim MyArrayList As New System.Collections.ArrayList
        Dim MySourceActivityIDFilter As ActivityInFilterCriteria
        Dim AccessorIDFilter As ActivityInFilterCriteria
        Dim Filters() As IActivityFilterCriteria


        On Error GoTo AttemptBasicConnection
        Dim MySchedulerAccessor As ActivityAccessor = ACTFM.CalendarDelegates.UserAsDelegationGrantor
        Get_ActivityList_By_ActivityID = Nothing

        ' Get a MasterActivityID and an AccessorID
        MasterActivityID = New System.Guid(strMasterActivityID)
        AccessorID = New System.Guid(GlobalVariables.User_Database_Settings(iUserIndex).strACTUniqueID)

        ' Add the SourceActivityID and AccessorID to an array of Guids
        MySourceActivityIDArray(0) = MasterActivityID
        MyAccessorIDArray(0) = AccessorID

        MySourceActivityIDFilter = New ActivityInFilterCriteria( _
                                            New ActivityFieldDescriptor(ActivityField.Id), MySourceActivityIDArray)
        AccessorIDFilter = New ActivityInFilterCriteria( _
                                            New ActivityFieldDescriptor(ActivityField.AccessorId), MyAccessorIDArray)
        '********************************************   CHANGE FOR REC #BO1500-01283   *******************************************'
        '========================================================================================================================'
        '            Include Accessor ID as filter only if the Calling function has requested for the same
        '========================================================================================================================'

        MyArrayList.Add(MySourceActivityIDFilter)
        If bolMatchAccessor Then
            MyArrayList.Add(AccessorIDFilter)
        End If

        ReDim Filters(MyArrayList.Count - 1)
        MyArrayList.CopyTo(Filters)

        Get_ActivityList_By_ActivityID = ACTFM.Activities.GetTaskListItems(Nothing, Filters, _
                                                            New System.DateTime(1754, 1, 1, 12, 0, 0), _
                                                        New System.DateTime(9998, 1, 1, 12, 0, 0), _
                                                        FirstInstanceRestriction.FirstInstanceOnly)

        Exit Function
AttemptBasicConnection:
        Get_ActivityList_By_ActivityID = Nothing
        Exit Function

    End Function

    ''' <summary>
    ''' Matches only on activity Id, with no accessor filter, so an activity is found whichever user
    ''' owns it.
    ''' </summary>
    Private Function Get_ActivityList_For_All_Users(ByVal strActivityID As String, ByVal iUserIndex As Integer) As ActivityList

        Dim ActivityID As System.Guid
        Dim AccessorID As System.Guid
        Dim MyActivityIDArray(0) As System.Guid

        Dim MyArrayList As New System.Collections.ArrayList

        Dim ActivityIDFilter As ActivityInFilterCriteria

        Dim Filters() As IActivityFilterCriteria


        On Error GoTo AttemptBasicConnection
        Dim MySchedulerAccessor As ActivityAccessor = ACTFM.CalendarDelegates.UserAsDelegationGrantor

        Get_ActivityList_For_All_Users = Nothing

        ' Get an ActivityID and an AccessorID
        ActivityID = New System.Guid(strActivityID)
        ' The user's accessor GUID is still parsed here, so a malformed setting for this user
        ' index makes the lookup return Nothing even though it is not used as a filter.
        AccessorID = New System.Guid(GlobalVariables.User_Database_Settings(iUserIndex).strACTUniqueID)

        'BO 933: Added ID field condition into initialization of ActivityIDFilter

        ' Add the ActivityID to an array of Guids
        MyActivityIDArray(0) = ActivityID

        ActivityIDFilter = New ActivityInFilterCriteria(New ActivityFieldDescriptor(ActivityField.Id), MyActivityIDArray)

        'Add the ID Filter to the ArrayList
        MyArrayList.Add(ActivityIDFilter)

        ReDim Filters(MyArrayList.Count - 1)
        MyArrayList.CopyTo(Filters)

        Get_ActivityList_For_All_Users = ACTFM.Activities.GetTaskListItems(Nothing, Filters, _
                            New System.DateTime(1754, 1, 1, 12, 0, 0), New System.DateTime(9998, 1, 1, 12, 0, 0), _
                            FirstInstanceRestriction.FirstInstanceOnly)

        Exit Function
AttemptBasicConnection:
        Get_ActivityList_For_All_Users = Nothing
        Exit Function


    End Function
    ''' <summary>
    ''' The recur source id arrives as a Guid, so only the user's accessor string can fail to parse
    ''' here. The results are narrowed to that accessor and to first instances over the full date
    ''' range.
    ''' </summary>
    Public Function Get_ActivityList_By_RecurSourceActivityID(ByVal guidRecurSourceActivityID As System.Guid, ByVal iUserIndex As Integer) As ActivityList
        On Error GoTo AttemptBasicConnection

        ' The result is set to Nothing before the delegation grantor is read, so a failure on that
        ' read also returns Nothing through the error label.
        Get_ActivityList_By_RecurSourceActivityID = Nothing
        Dim MySchedulerAccessor As ActivityAccessor = ACTFM.CalendarDelegates.UserAsDelegationGrantor

        Dim AccessorID As System.Guid
        Dim MyRecurSourceActivityIDArray(0) As System.Guid
        Dim MyAccessorIDArray(0) As System.Guid
        Dim MyArrayList As New System.Collections.ArrayList
        Dim IsEqualToSource As ActivityInFilterCriteria
        Dim IsEqualToAccessor As ActivityInFilterCriteria
        Dim myFilters() As IActivityFilterCriteria

        AccessorID = New System.Guid(GlobalVariables.User_Database_Settings(iUserIndex).strACTUniqueID)
        MyRecurSourceActivityIDArray(0) = guidRecurSourceActivityID
        MyAccessorIDArray(0) = AccessorID

        IsEqualToSource = New ActivityInFilterCriteria( _
                                            New ActivityFieldDescriptor(ActivityField.RecurSourceActivityId), MyRecurSourceActivityIDArray)
        IsEqualToAccessor = New ActivityInFilterCriteria( _
                                            New ActivityFieldDescriptor(ActivityField.AccessorId), MyAccessorIDArray)

        MyArrayList.Add(IsEqualToSource)
        MyArrayList.Add(IsEqualToAccessor)
        ReDim myFilters(MyArrayList.Count - 1)
        MyArrayList.CopyTo(myFilters)

        Get_ActivityList_By_RecurSourceActivityID = ACTFM.Activities.GetTaskListItems(Nothing, myFilters, New System.DateTime(1754, 1, 1, 12, 0, 0), New System.DateTime(9998, 1, 1, 12, 0, 0), FirstInstanceRestriction.FirstInstanceOnly)

        Exit Function

AttemptBasicConnection:
        Get_ActivityList_By_RecurSourceActivityID = Nothing
        Exit Function
    End Function
End Module
