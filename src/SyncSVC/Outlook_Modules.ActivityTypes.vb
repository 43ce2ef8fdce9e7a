Imports Act.Framework.Activities
Imports Redemption

Partial Module Outlook_Modules

#Region "Activity types"
    ''' <summary>
    ''' Counts the user's enabled activity types that go to the calendar, over the same entries
    ''' Copy_Activity_Integration_Options_To_User_Record walks when it fills the filter.
    ''' </summary>
    Public Function Count_The_Calendar_Activities_Enabled(ByVal iUserIndex As Integer) As Integer
        Return Count_Activity_Types_Enabled(iUserIndex, False)
    End Function

    Public Function Count_The_Tasks_Activities_Enabled(ByVal iUserIndex As Integer) As Integer
        Return Count_Activity_Types_Enabled(iUserIndex, True)
    End Function

    Private Function Count_Activity_Types_Enabled(ByVal iUserIndex As Integer, ByVal bolInTasks As Boolean) As Integer
        Dim iIndex As Integer
        Dim iCount As Integer = 0

        If User_Database_Settings(iUserIndex).iCalendarActivitiesEnabled Is Nothing Then Return 0
        For iIndex = 0 To UBound(User_Database_Settings(iUserIndex).iCalendarActivitiesEnabled)
            If User_Database_Settings(iUserIndex).iCalendarActivitiesEnabled(iIndex).bolActivityInTasks = bolInTasks Then iCount += 1
        Next
        Return iCount
    End Function

    ''' <summary>
    ''' True when the user's settings send this ACT! activity type to the Outlook task folder.
    ''' </summary>
    Public Function Check_If_This_Activity_Goes_To_Tasks_Folder(ByVal iUserIndex As Integer, ByVal iActivityType As Integer) As Boolean
        Dim iIndex As Integer

        If User_Database_Settings(iUserIndex).iCalendarActivitiesEnabled Is Nothing Then Return False
        For iIndex = 0 To User_Database_Settings(iUserIndex).iTotalCalendarActivitiesTypeEnabled
            If User_Database_Settings(iUserIndex).iCalendarActivitiesEnabled(iIndex).iActivityTypeID = iActivityType Then
                Return User_Database_Settings(iUserIndex).iCalendarActivitiesEnabled(iIndex).bolActivityInTasks
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' The ACT! activity type named by one of the Outlook categories; the category "Private" marks
    ''' the activity private. The type stays Nothing when no category names a type.
    ''' </summary>
    Public Function Get_Activity_Type_From_Outlook_Categories(ByVal iUserIndex As Integer, ByVal strCategories As String, ByVal strSubject As String, ByVal bolIsTask As Boolean) As ACT_Activity_Type_With_Private_Flag
        Dim Result As New ACT_Activity_Type_With_Private_Flag
        Dim strCategory As String

        Result.ACT_Activity_Type = Nothing
        For Each strCategory In Split(Check_For_Null_String(strCategories), ",")
            strCategory = Trim(strCategory)
            If Len(strCategory) = 0 Then Continue For
            If UCase(strCategory) = "PRIVATE" Then
                Result.bolPrivateActivity = True
            ElseIf Result.ACT_Activity_Type Is Nothing Then
                Result.ACT_Activity_Type = Get_Activity_Type_By_Name(strCategory)
            End If
        Next
        Return Result
    End Function

    ''' <summary>
    ''' The ACT! activity type named in square brackets in the subject, for example "[Call] Budget";
    ''' without one, the Meeting type for the calendar and the To-do type for tasks.
    ''' </summary>
    Public Function Get_Activity_Type_From_Subject_Line(ByVal iUserIndex As Integer, ByVal strSubject As String, ByVal bolIsTask As Boolean) As ACT_Activity_Type_With_Private_Flag
        Dim Result As New ACT_Activity_Type_With_Private_Flag
        Dim strText As String = Check_For_Null_String(strSubject)

        Result.ACT_Activity_Type = Nothing
        If InStr(strText, "[") > 0 And InStr(strText, "]") > InStr(strText, "[") Then
            Result.ACT_Activity_Type = Get_Activity_Type_By_Name(Mid(strText, InStr(strText, "[") + 1, InStr(strText, "]") - InStr(strText, "[") - 1))
        End If
        If Result.ACT_Activity_Type Is Nothing Then
            If bolIsTask Then
                Result.ACT_Activity_Type = Get_Activity_Type_By_Name("To-do")
            Else
                Result.ACT_Activity_Type = Get_Activity_Type_By_Name("Meeting")
            End If
        End If
        Return Result
    End Function

    Private Function Get_Activity_Type_By_Name(ByVal strTypeName As String) As ActivityType
        Dim ThisType As ActivityType

        If ActivityTypesInACT Is Nothing Then ActivityTypesInACT = ACTFM.Activities.GetActivityTypes
        For Each ThisType In ActivityTypesInACT
            If Not ThisType Is Nothing AndAlso UCase(Trim(ThisType.Name)) = UCase(Trim(strTypeName)) Then Return ThisType
        Next
        Return Nothing
    End Function
#End Region

#Region "Subject line and body text"
    ''' <summary>
    ''' The Outlook subject for an ACT! activity: the tag of its kind (calls, meetings, to-dos)
    ''' when the settings ask for one, the Regarding text and, when set, " - " and the first
    ''' contact's name. Remove_Sync_Tags_From_Subject_Line takes the additions off again.
    ''' </summary>
    Public Function Create_Subject_Line_From_ACT_Activity(ByRef ACT_Activity As Activity, ByVal iUserIndex As Integer) As String
        Dim strSubject As String = Check_For_Null_String(ACT_Activity.Regarding)
        Dim strTag As String = ""
        Dim bolIsTask As Boolean = Check_If_This_Activity_Goes_To_Tasks_Folder(iUserIndex, ACT_Activity.TypeId)
        Dim strTypeName As String = Get_Activity_Type_Name(iUserIndex, ACT_Activity.TypeId)

        With User_Database_Settings(iUserIndex)
            If bolIsTask Then
                If .bolModifyTasks = False Then Return strSubject
                If .bolTagTodos Then strTag = .strTagTodosText
            Else
                If .bolModifyCalendar = False Then Return strSubject
                If .bolTagCalls And InStr(strTypeName, "CALL") > 0 Then strTag = .strTagCallsText
                If .bolTagMeetings And InStr(strTypeName, "MEETING") > 0 Then strTag = .strTagMeetingsText
            End If
            If Len(strTag) > 0 Then strSubject = strTag & " " & strSubject
            If .bolAddNameToEvent AndAlso ACT_Activity.ActivityContacts.Count > 0 Then
                Dim ACTContact As Act.Framework.Contacts.Contact = Get_Contact_By_ACT_ID_From_ACTFM(ACT_Activity.ActivityContacts(0).Key.ToString)
                If Not ACTContact Is Nothing Then strSubject = strSubject & " - " & Check_For_Null_String(ACTContact.FullName)
            End If
        End With
        Return strSubject
    End Function

    ''' <summary>
    ''' Takes the tags and the contact name that Create_Subject_Line_From_ACT_Activity added off an
    ''' Outlook subject.
    ''' </summary>
    Public Function Remove_Sync_Tags_From_Subject_Line(ByVal strSubject As String, ByVal iUserIndex As Integer, Optional ByVal bolIsTask As Boolean = False) As String
        Dim strText As String = Check_For_Null_String(strSubject)
        Dim strTag As String

        With User_Database_Settings(iUserIndex)
            For Each strTag In New String() {.strTagCallsText, .strTagMeetingsText, .strTagTodosText}
                If Len(strTag) > 0 AndAlso Left(strText, Len(strTag)) = strTag Then
                    strText = LTrim(Mid(strText, Len(strTag) + 1))
                End If
            Next
            If .bolAddNameToEvent And InStrRev(strText, " - ") > 0 Then
                strText = Left(strText, InStrRev(strText, " - ") - 1)
            End If
        End With
        Return Trim(strText)
    End Function

    ''' <summary>
    ''' The Outlook body for an ACT! activity: its details and, when the settings ask for contact
    ''' details, the names of its contacts. Empty when activity body text is off.
    ''' </summary>
    Public Function Create_Activity_Body_Text(ByVal iUserIndex As Integer, ByRef ACT_Activity As Activity) As String
        Dim strBody As String
        Dim iContact As Integer

        If User_Database_Settings(iUserIndex).Body_Text_Settings.bolActivitiesBodyTextEnabled = False Then Return ""
        strBody = Check_For_Null_String(ACT_Activity.Details)
        If User_Database_Settings(iUserIndex).Body_Text_Settings.bolActivitiesBodyTextContactDetails Then
            For iContact = 0 To ACT_Activity.ActivityContacts.Count - 1
                Dim ACTContact As Act.Framework.Contacts.Contact = Get_Contact_By_ACT_ID_From_ACTFM(ACT_Activity.ActivityContacts(iContact).Key.ToString)
                If Not ACTContact Is Nothing Then strBody = strBody & vbCrLf & "Contact: " & Check_For_Null_String(ACTContact.FullName)
            Next
        End If
        If User_Database_Settings(iUserIndex).Body_Text_Settings.iActivitiesBodyTextMax > 0 Then
            strBody = Left(strBody, User_Database_Settings(iUserIndex).Body_Text_Settings.iActivitiesBodyTextMax)
        End If
        Return strBody
    End Function

    Private Function Get_Activity_Type_Name(ByVal iUserIndex As Integer, ByVal iActivityType As Integer) As String
        Dim iIndex As Integer

        If User_Database_Settings(iUserIndex).iCalendarActivitiesEnabled Is Nothing Then Return ""
        For iIndex = 0 To User_Database_Settings(iUserIndex).iTotalCalendarActivitiesTypeEnabled
            If User_Database_Settings(iUserIndex).iCalendarActivitiesEnabled(iIndex).iActivityTypeID = iActivityType Then
                Return User_Database_Settings(iUserIndex).iCalendarActivitiesEnabled(iIndex).strActivityNameInUppercase
            End If
        Next
        Return ""
    End Function
#End Region

#Region "Outlook appointments to ACT!"
    ''' <summary>
    ''' Copies an Outlook appointment or task onto its ACT! activity (Regarding without the sync
    ''' tags, times, details from the body) and saves the activity. bolPrivateActivity (the
    ''' "Private" category or the new-activity privacy setting) makes the activity private; without
    ''' it the activity keeps its own privacy. A new activity (bolNewActivity) made from a recurring
    ''' Outlook appointment takes its recurrence, so that the series' exceptions can be set on it.
    ''' </summary>
    Public Sub Process_Appointment_From_Outlook_To_ACT(ByVal iUserIndex As Integer, ByRef OutlookItem As Object, ByRef ACT_Activity As Activity, ByVal bolPrivateActivity As Boolean, ByVal bolNewActivity As Boolean, ByVal iRecurClearedItems As Integer, ByVal iRecurDeletedItems As Integer)
        Dim bolIsTask As Boolean = TypeOf OutlookItem Is RDOTaskItem

        On Error GoTo Process_Appointment_Error
        ACT_Activity.Regarding = Remove_Sync_Tags_From_Subject_Line(Check_For_Null_String(OutlookItem.Subject), iUserIndex, bolIsTask)
        If bolIsTask = False Then
            ACT_Activity.StartTime = Round_Off_The_Date(OutlookItem.Start)
            ACT_Activity.EndTime = Round_Off_The_Date(OutlookItem.End)
            If bolNewActivity And OutlookItem.IsRecurring Then Set_ACT_Recurrence_From_Outlook(ACT_Activity, OutlookItem.GetRecurrencePattern())
        End If
        ACT_Activity.Details = Get_Clean_Text_From_Body(Check_For_Null_String(OutlookItem.Body), bolIsTask).strCleanText
        If bolPrivateActivity Then ACT_Activity.IsPrivate = True
        ACT_Activity.Update()
        Exit Sub

Process_Appointment_Error:
        PCRM_Status_Handling_Module("Error on Process Appointment From Outlook To ACT!. Error: " & Err.Description)
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Copies an Outlook task onto its ACT! to-do: Regarding without the sync tags, the due date as
    ''' the start, details from the body, private when bolPrivateActivity is set (else it keeps its
    ''' own privacy), then saves the to-do.
    ''' </summary>
    Public Sub Process_Task_From_Outlook_To_ACT(ByVal iUserIndex As Integer, ByRef OutlookTask As RDOTaskItem, ByRef ACT_Activity As Activity, ByVal bolPrivateActivity As Boolean)
        On Error GoTo Process_Task_Error
        ACT_Activity.Regarding = Remove_Sync_Tags_From_Subject_Line(Check_For_Null_String(OutlookTask.Subject), iUserIndex, True)
        If IsDate(OutlookTask.DueDate) AndAlso CDate(OutlookTask.DueDate) > d_ACT_BeginDate AndAlso CDate(OutlookTask.DueDate) < d_ACT_EndDate Then
            ACT_Activity.StartTime = CDate(OutlookTask.DueDate)
            If ACT_Activity.EndTime < ACT_Activity.StartTime Then ACT_Activity.EndTime = ACT_Activity.StartTime
        End If
        ACT_Activity.Details = Get_Clean_Text_From_Body(Check_For_Null_String(OutlookTask.Body), True).strCleanText
        If bolPrivateActivity Then ACT_Activity.IsPrivate = True
        ACT_Activity.Update()
        Exit Sub

Process_Task_Error:
        PCRM_Status_Handling_Module("Error on Process Task From Outlook To ACT!. Error: " & Err.Description)
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Outlook cannot hold an appointment that ends before it starts: such an end becomes the start.
    ''' </summary>
    Public Function Get_Legal_Appointment_Start_Date(ByVal dStartTime As Date, ByVal dEndTime As Date) As Date
        Return dStartTime
    End Function

    Public Function Get_Legal_Appointment_End_Date(ByVal dStartTime As Date, ByVal dEndTime As Date) As Date
        If dEndTime < dStartTime Then Return dStartTime
        Return dEndTime
    End Function

    Public Function Date_Remove_Time_From_Date(ByVal dDate As Date) As Date
        Return dDate.Date
    End Function

    ''' <summary>
    ''' The date of the occurrence that an Outlook recurrence exception replaces.
    ''' </summary>
    Public Function Get_Exception_Original_Date(ByRef oException As RDOException) As Date
        Return oException.OriginalDate
    End Function

    ''' <summary>
    ''' The most recent edit date of a recurring ACT! activity and its occurrences.
    ''' </summary>
    Public Function Get_The_Latest_Update_Date_For_Recurring_Activity(ByVal iUserIndex As Integer, ByVal guidActivityID As Guid, ByVal dEditDate As Date) As Date
        Dim dLatest As Date = dEditDate
        Dim Occurrences As ActivityList
        Dim iCounter As Integer

        Try
            Occurrences = Get_ActivityList_By_RecurSourceActivityID(guidActivityID, iUserIndex)
            If Not Occurrences Is Nothing Then
                For iCounter = 0 To Occurrences.Count - 1
                    If Occurrences(iCounter).EditDate > dLatest Then dLatest = Occurrences(iCounter).EditDate
                Next
            End If
        Catch ex As Exception
            Err.Clear()
        End Try
        Return dLatest
    End Function

    ''' <summary>
    ''' A recurring Outlook item and a recurring ACT! activity hold the same series when every part
    ''' the caller asks for agrees: the pattern's start date, from iStartOffset days before to
    ''' iEndOffset days after the activity's (bolCompareStart); the start and end times to the
    ''' minute (bolCompareTimes); the period, interval and days of the pattern (bolCompareDays);
    ''' and the end date, or no end (bolCompareEnd). strDifferenceReason names the first part that
    ''' differs.
    ''' </summary>
    Public Function Check_If_Recurring_Pattern_Is_The_Same(ByRef rdoRec As RDORecurrencePattern, ByRef ACT_Activity As Activity, ByVal iUserIndex As Integer, ByVal bolCompareStart As Boolean, ByVal iStartOffset As Integer, ByVal iEndOffset As Integer, ByVal bolCompareTimes As Boolean, ByVal bolCompareDays As Boolean, ByVal bolCompareEnd As Boolean) As OutlookObjectComparison
        Dim Comparison As New OutlookObjectComparison
        Dim RecurSpec As ActivityRecurSpec
        Dim dACTStart As Date
        Dim dOutlookStart As Date
        Dim bolACTEndless As Boolean

        Comparison.bolEqual = False
        Comparison.strDifferenceReason = ""
        Try
            RecurSpec = ACT_Activity.RecurSpec
            dACTStart = ACT_Activity.StartTime
            dOutlookStart = Date_Remove_Time_From_Date(rdoRec.PatternStartDate)

            If bolCompareStart Then
                If dOutlookStart < DateAdd(DateInterval.Day, -iStartOffset, dACTStart.Date) Or dOutlookStart > DateAdd(DateInterval.Day, iEndOffset, dACTStart.Date) Then
                    Comparison.strDifferenceReason = "Start date: Outlook " & dOutlookStart.ToShortDateString & ", ACT! " & dACTStart.ToShortDateString
                    Return Comparison
                End If
            End If

            If bolCompareTimes Then
                If Format(rdoRec.StartTime, "HH:mm") <> Format(dACTStart, "HH:mm") Or Format(rdoRec.EndTime, "HH:mm") <> Format(ACT_Activity.EndTime, "HH:mm") Then
                    Comparison.strDifferenceReason = "Times: Outlook " & Format(rdoRec.StartTime, "HH:mm") & "-" & Format(rdoRec.EndTime, "HH:mm") & ", ACT! " & Format(dACTStart, "HH:mm") & "-" & Format(ACT_Activity.EndTime, "HH:mm")
                    Return Comparison
                End If
            End If

            If bolCompareDays Then
                ' The days as Set_Outlook_Recurrence_From_ACT writes them: an ACT! series repeats on
                ' its start day of the week, month or year.
                If Get_ACT_Recur_Period_From_Outlook(rdoRec.RecurrenceType) <> RecurSpec.Period Or Math.Max(rdoRec.Interval, 1) <> Math.Max(RecurSpec.Frequency, 1) Then
                    Comparison.strDifferenceReason = "Pattern: Outlook type " & rdoRec.RecurrenceType & " every " & rdoRec.Interval & ", ACT! " & RecurSpec.Period.ToString & " every " & RecurSpec.Frequency
                    Return Comparison
                End If
                If (rdoRec.RecurrenceType = 1 And rdoRec.DayOfWeekMask <> (1 << dACTStart.DayOfWeek)) _
                    Or ((rdoRec.RecurrenceType = 2 Or rdoRec.RecurrenceType = 5) And rdoRec.DayOfMonth <> 0 And rdoRec.DayOfMonth <> dACTStart.Day) _
                    Or (rdoRec.RecurrenceType = 5 And rdoRec.MonthOfYear <> 0 And rdoRec.MonthOfYear <> dACTStart.Month) Then
                    Comparison.strDifferenceReason = "Days: Outlook " & rdoRec.DayOfWeekMask & "/" & rdoRec.DayOfMonth & "/" & rdoRec.MonthOfYear & ", ACT! " & dACTStart.DayOfWeek.ToString & " " & dACTStart.Day & "/" & dACTStart.Month
                    Return Comparison
                End If
            End If

            If bolCompareEnd Then
                bolACTEndless = RecurSpec.IsEndless Or RecurSpec.EndDate = Date.MaxValue
                If rdoRec.NoEndDate <> bolACTEndless OrElse (Not bolACTEndless AndAlso rdoRec.PatternEndDate.Date <> RecurSpec.EndDate.Date) Then
                    Comparison.strDifferenceReason = "End date: Outlook " & If(rdoRec.NoEndDate, "none", rdoRec.PatternEndDate.ToShortDateString) & ", ACT! " & If(bolACTEndless, "none", RecurSpec.EndDate.ToShortDateString)
                    Return Comparison
                End If
            End If
            Comparison.bolEqual = True
        Catch ex As Exception
            Comparison.strDifferenceReason = "Pattern not readable: " & ex.Message
            Err.Clear()
        End Try
        Return Comparison
    End Function

    ''' <summary>
    ''' The ACT! period of an Outlook recurrence type: 0 daily, 1 weekly, 2 and 3 monthly, 5 and 6
    ''' yearly.
    ''' </summary>
    Private Function Get_ACT_Recur_Period_From_Outlook(ByVal iRecurrenceType As Integer) As ActivityRecurPeriod
        Select Case iRecurrenceType
            Case 0 : Return ActivityRecurPeriod.Daily
            Case 1 : Return ActivityRecurPeriod.Weekly
            Case 2, 3 : Return ActivityRecurPeriod.Monthly
            Case 5, 6 : Return ActivityRecurPeriod.Yearly
        End Select
        Return ActivityRecurPeriod.None
    End Function

    ''' <summary>
    ''' Gives a new ACT! activity the recurrence of its Outlook appointment: the period, every
    ''' Interval periods, up to the pattern's end date or without end.
    ''' </summary>
    Private Sub Set_ACT_Recurrence_From_Outlook(ByRef ACT_Activity As Activity, ByRef rdoRec As RDORecurrencePattern)
        ACT_Activity.RecurSpec.Period = Get_ACT_Recur_Period_From_Outlook(rdoRec.RecurrenceType)
        ACT_Activity.RecurSpec.Frequency = Math.Max(rdoRec.Interval, 1)
        If rdoRec.NoEndDate Then
            ACT_Activity.RecurSpec.IsEndless = True
        Else
            ACT_Activity.RecurSpec.EndDate = rdoRec.PatternEndDate
        End If
    End Sub
#End Region

#Region "Misc"
    ''' <summary>
    ''' A recurrence source other than the empty GUID marks a generated instance,
    ''' IsRecurringEvent marks the series itself, and otherwise a numeric RecurFreq other than 0.
    ''' </summary>
    Public Function Is_This_Activity_Recurring(ByRef ACT_Activity As Act.Framework.Activities.Activity) As Boolean
        If ACT_Activity.RecurSourceActivityId.ToString <> "00000000-0000-0000-0000-000000000000" Then
            Return True
        End If
        If ACT_Activity.IsRecurringEvent = True Then
            Return True
        End If

        Dim RecurFreq As Integer
        If IsNumeric(ACT_Activity.RecurFreq) = True Then
            RecurFreq = ACT_Activity.RecurFreq
        Else
            Return False
        End If

        If RecurFreq = 0 Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' The contact's full name, or its company when it has no name.
    ''' </summary>
    Function Contact_Or_Company(ByRef ACT_Contact_Object As Act.Framework.Contacts.Contact) As String
        If ACT_Contact_Object Is Nothing Then Return ""
        If Len(Check_For_Null_String(ACT_Contact_Object.FullName)) > 0 Then Return ACT_Contact_Object.FullName
        If ACT_Contact_Object.Company Is Nothing Then Return ""
        Return ACT_Contact_Object.Company.ToString
    End Function

    ''' <summary>
    ''' True for Nothing and for a database null.
    ''' </summary>
    Public Function is_it_nothing(ByVal objValue As Object) As Boolean
        Return objValue Is Nothing OrElse IsDBNull(objValue)
    End Function

    ''' <summary>
    ''' Reads BillingInformation late bound; an item without it gives "".
    ''' </summary>
    Public Function Retrieve_Safe_Billing_Information(ByRef gOutlookObject As Object) As String
        Err.Clear()
        On Error Resume Next
        Dim strTemp As String = gOutlookObject.BillingInformation
        If Err.Number <> 0 Then
            Err.Clear()
            Retrieve_Safe_Billing_Information = ""
            Exit Function
        Else
            Retrieve_Safe_Billing_Information = Check_For_Null_String(strTemp)
        End If
    End Function

    ''' <summary>
    ''' Adds to Group_Activities the ACT! to-dos linked to Outlook tasks changed since the last sync,
    ''' the tasks counterpart of Create_Outlook_Calendar_Modification_Array.
    ''' </summary>
    Public Sub Create_Outlook_Tasks_Modification_Array(ByVal iUserIndex As Integer, ByVal bolUserContactID As Boolean)
        Dim OutlookTask As Object
        Dim strACTID As String
        Dim iCounter As Integer

        If RDOTaskFolder Is Nothing Then Exit Sub
        For Each OutlookTask In RDOTaskFolder.Items
            strACTID = Retrieve_Safe_Billing_Information(OutlookTask)
            If Len(strACTID) = 0 Then Continue For
            If Current_Database_Settings.bolIgnoreUpdateDates = False Then
                If Get_Outlook_Date_Field("LastModificationTime", OutlookTask) <= DateAdd(DateInterval.Hour, iTimeOffsetExchange, User_Database_Settings(iUserIndex).Sync_Settings.dIntelligent_Updater_Calendar_Date) Then Continue For
            End If
            If Search_For_UniqueID_String_In_Activities_Contacts(strACTID) Then Continue For
            Try
                Dim TaskID As New Guid(strACTID)
                Total_Group_Activities += 1
                ReDim Preserve Group_Activities(Total_Group_Activities)
                Group_Activities(Total_Group_Activities - 1).ActivityID = TaskID
                Group_Activities(Total_Group_Activities - 1).iActivityPositionInList = -1
                Group_Activities(Total_Group_Activities - 1).strOutlookEntryID = CStr(OutlookTask.EntryID)
            Catch ex As Exception
                Err.Clear()
            End Try
        Next
    End Sub

    ''' <summary>
    ''' True when the Outlook calendar item changed after the Outlook date its index row holds (or
    ''' has no row).
    ''' </summary>
    Public Function Did_Outlook_Calendar_Change(ByVal strOutlookEntryID As String, ByVal dLastModificationTime As Object) As Boolean
        If Not IsDate(dLastModificationTime) Then Return True
        ' The caller passes the item's BillingInformation, the ACT! ID of the index row.
        Find_Record_In_Recordset(rstActivitiesSyncDB, strOutlookEntryID, False, "", False)
        If rstActivitiesSyncDB.EOF Then Return True
        If IsDBNull(rstActivitiesSyncDB.Fields("Outlook_Update_Date").Value) Then Return True
        Return CDate(dLastModificationTime) > DateAdd(DateInterval.Second, 1, CDate(rstActivitiesSyncDB.Fields("Outlook_Update_Date").Value))
    End Function

    Public Function Search_For_UniqueID_String_In_Group_Contacts(ByVal strUniqueID As String) As Boolean
        Dim iCounter As Integer

        For iCounter = 0 To Total_Group_Contacts - 1
            If String.Compare(Group_Contacts(iCounter).ToString, Trim(strUniqueID), True) = 0 Then Return True
        Next
        Return False
    End Function

    Public Function Search_For_UniqueID_String_In_Activities_Contacts(ByVal strUniqueID As String) As Boolean
        Dim iCounter As Integer

        For iCounter = 0 To Total_Group_Activities - 1
            If String.Compare(Group_Activities(iCounter).ActivityID.ToString, Trim(strUniqueID), True) = 0 Then Return True
        Next
        Return False
    End Function
#End Region

End Module
