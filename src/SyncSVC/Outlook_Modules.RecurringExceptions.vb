' Keeps recurring appointments in step between Outlook items reached through Redemption RDO
' objects and Act! activities, and maps Outlook field names to a field kind. In the
' Act!-to-Outlook direction, one occurrence of an Outlook series is removed for a given date. In
' the Outlook-to-Act! direction, each exception of the RDO series is walked, and its deletion,
' cleared tag or edited times, subject and body are mirrored onto the matching Act! occurrence.
' That occurrence is found by searching a date window around the exception's original date for
' activities of the same series that the user owns. Trace messages go to
' PCRM_Status_Handling_Module whenever the matching DB_Level flag is nonzero.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Collections.Generic
Imports Redemption
Imports Microsoft.Office.Interop
Imports Microsoft.Office
Imports Microsoft.Office.Interop.Outlook
Imports System.Runtime.CompilerServices


Imports Act.Framework
Imports Act.Shared.Utilities.StringRoutines
Imports Act.Shared.Utilities9
Imports System.Runtime.InteropServices.Marshal
Imports Act.Framework.Attachments
Imports Act.Framework.Contacts
Imports Act.Framework.Tables
Imports Act.Framework.Groups
Imports Act.Framework.Relationships
Imports Act.Framework.RelationshipTypes
Imports Act.Framework.Activities
Imports Act.Framework.Notes
Imports Act.Framework.Histories

Partial Module Outlook_Modules


    ''' <summary>
    ''' Maps an Outlook property name to the kind of value it holds. Matching is exact and
    ''' case-sensitive, and any name not listed, including an empty string, is treated as a string
    ''' field.
    ''' </summary>
    Public Function Get_Outlook_Field_Type(strFieldName As String) As Outlook_Field_Type
        Select Case strFieldName
            Case "ReadReceiptRequested" _
            , "AutoForwarded" _
            , "DeleteAfterSubmit" _
            , "NoAging" _
            , "Sent" _
            , "AlternateRecipientAllowed" _
            , "ReminderOverideDefault"
                Get_Outlook_Field_Type = Outlook_Field_Type.Outlook_Boolean

            Case "CreationTime" _
            , "ExpiryTime" _
            , "FlagDueBy" _
            , "DeferredDeliveryTime" _
            , "LastModificationTime" _
            , "ReminderPlaySound" _
            , "ReceivedTime" _
            , "SentOn" _
            , "Anniversary" _
            , "Birthday"
                Get_Outlook_Field_Type = Outlook_Field_Type.Outlook_Date
            Case Else
                Get_Outlook_Field_Type = Outlook_Field_Type.Outlook_String
        End Select
    End Function

    ''' <summary>
    ''' Removes the single occurrence of an Outlook or RDO recurring item that falls on the given
    ''' day. gOutlookItem is late-bound, so IsRecurring, subject and GetRecurrencePattern are
    ''' resolved at run time. A non-recurring item is left untouched.
    ''' </summary>
    Public Sub Set_Recurring_Exception_From_ACT_To_RDO(iUserIndex As Integer, ByRef ACT_Activity As Act.Framework.Activities.Activity, ByRef gOutlookItem As Object, bolIsTask As Boolean, Optional dOriginalRecurenceDate As Object = Nothing)
        If DB_Level.iDB_Activities_ACT_To_Outlook <> 0 Then
            PCRM_Status_Handling_Module("SRPFRA: #34")
        End If

        If gOutlookItem.IsRecurring = False Then Exit Sub

        Dim strConversationItem As String
        Dim OutlookRecurrencePattern As RDORecurrencePattern
        Dim SaveExceptionItem As Object
        Dim strExceptionSubject As String
        Dim dGetRecurrenceDate As Date

        SaveExceptionItem = Nothing
        strExceptionSubject = gOutlookItem.subject
        OutlookRecurrencePattern = gOutlookItem.GetRecurrencePattern
        ' When the Act! activity has no usable OccurTime, its StartTime supplies the day whose
        ' occurrence is removed, replacing any date the caller passed.
        If Not IsDate(ACT_Activity.OccurTime) Then
            dOriginalRecurenceDate = ACT_Activity.StartTime
        End If

        'REMOVE THE TIME FROM THE APPOINTMENT DATE IN THE CURRENT RDO APPOINTMENT
        dGetRecurrenceDate = Date_Remove_Time_From_Date(dOriginalRecurenceDate)


        ' Any failure here is swallowed: no occurrence on that day, a failed delete or a failed
        ' save. The call then ends quietly without the occurrence being removed.
        Try
            SaveExceptionItem = OutlookRecurrencePattern.GetOccurence(dGetRecurrenceDate)
            SaveExceptionItem.Delete()

            SaveExceptionItem.save()
        Catch ex As Exception
            Err.Clear()
        End Try

        If DB_Level.iDB_Activities_ACT_To_Outlook Then
            PCRM_Status_Handling_Module("SREFATRDO: #37")
        End If


        strConversationItem = "89321"
        SaveExceptionItem = Nothing
    End Sub

    'This handles changes that were made to existing recurances where that occurance was removed from the RDO appointment.
    Private Function Set_Recurring_Exceptions_On_The_ACT_Activity(ByRef OutlookAppointment As Redemption.RDOAppointmentItem, ByRef ACT_Appointment_Item As Act.Framework.Activities.Activity, iUserIndex As Integer) As Boolean
        On Error GoTo Err_Handler
        If DB_Level.iDB_Activities_Outlook_To_ACT <> 0 Then
            PCRM_Status_Handling_Module("SREOTAA: 00010")
        End If

        Dim exCollection As Redemption.RDOExceptions
        Dim oException As Redemption.RDOException
        Dim OutlookRecurrencePattern As Redemption.RDORecurrencePattern
        Dim MyActivity As Act.Framework.Activities.Activity
        Dim ACT_User_Accessor As Act.Framework.ActivityAccessors.ActivityAccessor
        Dim pdict As Act.Shared.IPropertyDictionaryEx
        Dim ExceptionItem As Object
        Dim strPrimaryContactID As String
        Dim bolContactIsFromACT As Boolean
        Dim strPrimaryContact As String
        Dim strAddress As String
        Dim strAddressType As String
        Dim strEmail As String
        Dim lLookupID As Long
        Dim myContacts As Act.Framework.Contacts.Contact
        Dim strContactID As String
        Dim strFirst As String
        Dim strLast As String
        Dim bolClearRecur As Boolean
        Dim lTempFirstDayOfWeek As Long
        Dim strMessage As String
        Dim iFirstDayOfWeek As Integer
        Dim strActivityGUID As String
        Dim bolReturnValue As Boolean
        Dim myNote As Act.Framework.Notes.Note
        Dim bolNoteIsFromACT As Boolean
        Dim strNotes As String
        Dim iAddressBookEntry As Integer
        Dim bolIsCleared As Boolean

        bolReturnValue = False
        If OutlookAppointment.IsRecurring = False Then
            Exit Function
        End If

        If DB_Level.iDB_Activities_Outlook_To_ACT Then
            PCRM_Status_Handling_Module("SREOTAA: 00011")
        End If

        If DB_Level.iDB_Activities_Outlook_To_ACT Then
            PCRM_Status_Handling_Module("SREOTAA: 00012")
        End If


        OutlookRecurrencePattern = OutlookAppointment.GetRecurrencePattern()
        If DB_Level.iDB_Activities_Outlook_To_ACT Then
            PCRM_Status_Handling_Module("SREOTAA: 00013")
        End If

        exCollection = OutlookRecurrencePattern.Exceptions
        If DB_Level.iDB_Activities_Outlook_To_ACT Then
            PCRM_Status_Handling_Module("SREOTAA: 00014")
        End If

        ' The same delegation-grantor accessor is used for every unclear, delete and clear call in
        ' the loop below.
        ACT_User_Accessor = ACTFM.CalendarDelegates.UserAsDelegationGrantor()
        If DB_Level.iDB_Activities_Outlook_To_ACT Then
            PCRM_Status_Handling_Module("SREOTAA: 00015")
        End If
        For Each oException In exCollection
            If DB_Level.iDB_Activities_Outlook_To_ACT Then
                PCRM_Status_Handling_Module("SREOTAA: 00016")
            End If


            ' The cleared tag is looked for only when a cleared action is configured for calendar
            ' or tasks. Otherwise bolIsCleared keeps its value from the previous exception,
            ' starting at False. The tag must appear wrapped in parentheses inside
            ' ModifiedSubject.
            If Current_Database_Settings.iCalendarClearedAction <> 0 Or Current_Database_Settings.iTaskClearedAction <> 0 Then
                If InStr(oException.ModifiedSubject, "(" & Current_Database_Settings.strCalendarClearedTag & ")") > 0 Or InStr(oException.ModifiedSubject, "(" & Current_Database_Settings.strTaskClearedTag & ")") > 0 Then
                    bolIsCleared = True
                Else
                    bolIsCleared = False
                End If
            End If

            ' A deleted exception is mirrored to Act! only when the user's setting for removing
            ' Act! items removed in Outlook is on. Otherwise it is skipped and does not set the
            ' return value.
            If oException.Deleted = True Then
                If Not User_Database_Settings(iUserIndex).Sync_Settings.bolSyncCalendarRemoveACTWhenRemovedInOutlook Then
                    Continue For
                End If

                If DB_Level.iDB_Activities_Outlook_To_ACT Then
                    PCRM_Status_Handling_Module("SREOTAA: 00017")
                End If
                bolReturnValue = True

                If DB_Level.iDB_Activities_Outlook_To_ACT Then
                    PCRM_Status_Handling_Module("SREOTAA: 00022. Get_Exception_Original Date: " & Get_Exception_Original_Date(oException) & ", " & ACT_Appointment_Item.MasterActivityId.ToString())
                End If
                MyActivity = Get_Recurring_Activity_Instance_By_MasterActivityID_And_Date(Get_Exception_Original_Date(oException), ACT_Appointment_Item.MasterActivityId.ToString(), iUserIndex, ACT_Appointment_Item.RecurPeriod, ACT_Appointment_Item.ActivityId.ToString())
                If DB_Level.iDB_Activities_Outlook_To_ACT Then
                    PCRM_Status_Handling_Module("SREOTAA: 00023")
                End If

                ' Nothing is done when no Act! occurrence is found for the original date. The
                ' return value has still been set to True.
                If MyActivity Is Nothing Then
                    If DB_Level.iDB_Activities_Outlook_To_ACT Then
                        PCRM_Status_Handling_Module("SREOTAA: 00024")
                    End If
                Else
                    MyActivity.RecurChangeOption = RecurringChangeOption.SingleOccurance

                    If DB_Level.iDB_Activities_Outlook_To_ACT Then
                        PCRM_Status_Handling_Module("SREOTAA: 00025")
                    End If
                    ' A cleared Act! occurrence is uncleared first. It is then looked up again
                    ' with the same date and IDs, and that fresh result is what gets deleted.
                    If MyActivity.IsCleared Then
                        ACTFM.Activities.UnClearActivity(MyActivity, ACT_User_Accessor)
                        MyActivity = Get_Recurring_Activity_Instance_By_MasterActivityID_And_Date(Get_Exception_Original_Date(oException), ACT_Appointment_Item.MasterActivityId.ToString(), iUserIndex, ACT_Appointment_Item.RecurPeriod, ACT_Appointment_Item.ActivityId.ToString())
                    End If

                    ACTFM.Activities.DeleteActivity(MyActivity, ACT_User_Accessor)
                    User_Database_Settings(iUserIndex).Statistics.iACTCalendarRemoved += 1
                End If
            Else
                ' A modified exception is located through its original date, not its new start,
                ' because that is the day the Act! occurrence was generated for.
                bolReturnValue = True

                MyActivity = Get_Recurring_Activity_Instance_By_MasterActivityID_And_Date(Get_Exception_Original_Date(oException), ACT_Appointment_Item.MasterActivityId.ToString(), iUserIndex, ACT_Appointment_Item.RecurPeriod, ACT_Appointment_Item.ActivityId.ToString())

                If MyActivity Is Nothing Then
                    Continue For
                End If


                ' The Outlook occurrence gives the exception's own subject and body. An empty
                ' subject falls back to the series subject.
                ExceptionItem = OutlookAppointment.GetRecurrencePattern.GetOccurence(Get_Exception_Original_Date(oException))

                Dim strCleanSubject As String = ""
                Dim strExceptionSubject As String = ""
                Dim strExceptionBody As String = ""

                If Len(ExceptionItem.Subject) = 0 Then
                    strExceptionSubject = OutlookAppointment.Subject
                Else
                    strExceptionSubject = ExceptionItem.Subject
                End If
                strExceptionBody = ExceptionItem.Body

                ' Sync tags are stripped so that they do not count as a difference when compared
                ' with Regarding below.
                strExceptionSubject = Remove_Sync_Tags_From_Subject_Line(strExceptionSubject, iUserIndex)

                'GET THE CLEARED CLEANED NOTE BODY TEXT (NOT MIME ENCODED)
                Dim oExceptionCleanText As Clean_Body_Text

                ' The comparison uses the plain text taken from the body. The Act! side has its
                ' RTF removed before comparing.
                oExceptionCleanText = Get_Clean_Text_From_Body(strExceptionBody, False)


                'CHECK TO SEE IF THE START TIMES ARE DIFFERENT
                If MyActivity.StartTime = oException.StartDateTime Then
                Else
                    GoTo Repair_And_Continue
                End If

                'CHECK TO SEE IF THE END TIMES ARE DIFFERENT
                If MyActivity.EndTime = oException.EndDateTime Then
                Else
                    GoTo Repair_And_Continue
                End If


                'CHECK TO SEE IF THE SUBJECT LINES ARE DIFFERENT
                If UCase(strExceptionSubject) = UCase(MyActivity.Regarding) Then
                Else
                    GoTo Repair_And_Continue
                End If

                'CHECK TO SEE IF THE DETAILS ARE DIFFERENT
                If UCase(oExceptionCleanText.strCleanText) = UCase(Remove_RTF_From_String(MyActivity.Details)) Then
                Else
                    GoTo Repair_And_Continue
                End If
                Continue For
' SingleOccurance makes the following changes apply only to this occurrence and not to the whole
' Act! series.
Repair_And_Continue:
                MyActivity.RecurChangeOption = RecurringChangeOption.SingleOccurance

                ' If the Outlook subject carries the cleared tag, the Act! occurrence is cleared
                ' with an ActivityCleared history entry, unless it is already cleared. Times,
                ' subject and details are then left unchanged.
                If bolIsCleared = True Then
                    If Not MyActivity.IsCleared Then
                        Dim myHistoryType As Histories.HistoryType
                        myHistoryType = New Histories.HistoryType(SystemHistoryType.ActivityCleared)

                        ACTFM.Activities.ClearActivity(MyActivity, ACT_User_Accessor, myHistoryType, False, Now, Now, strExceptionSubject)
                    End If
                Else
                    'FIX ANY DEVIATIONS
                    MyActivity.RecurChangeOption = RecurringChangeOption.SingleOccurance

                    ' The start and end are written both before and after OccurTime and
                    ' OccurEndTime, so the occurrence ends up with the exception's new times in
                    ' all four fields.
                    MyActivity.StartTime = oException.StartDateTime
                    MyActivity.EndTime = oException.EndDateTime

                    MyActivity.OccurEndTime = oException.EndDateTime
                    MyActivity.OccurTime = oException.StartDateTime
                    MyActivity.StartTime = oException.StartDateTime
                    MyActivity.EndTime = oException.EndDateTime

                    ' The series end date is capped at a fixed limit before the update is saved.
                    If MyActivity.RecurEndDate > CDate("1/1/2050") Then
                        MyActivity.RecurSpec.EndDate = CDate("1/1/2050")
                    End If
                    MyActivity.RecurChangeOption = RecurringChangeOption.SingleOccurance

                    ' The cleaned subject and plain-text body replace Regarding and Details, and
                    ' Update saves the occurrence.
                    MyActivity.Regarding = strExceptionSubject
                    MyActivity.Details = oExceptionCleanText.strCleanText
                    MyActivity.Update()
                End If
            End If
        Next


        If DB_Level.iDB_Activities_Outlook_To_ACT Then
            PCRM_Status_Handling_Module("SREOTAA: 00026")
        End If

' Both normal completion and Err_Handler leave through here, so the caller always gets
' bolReturnValue.
Exit_Err_Handler:
        Set_Recurring_Exceptions_On_The_ACT_Activity = bolReturnValue
        Exit Function

Err_Handler:
        Resume Exit_Err_Handler
    End Function

    ''' <summary>
    ''' Finds the Act! occurrence of a series for a given date. It searches a window around the date
    ''' whose size depends on the recur period. It returns the first activity of the series, owned
    ''' by the user, whose OccurTime, StartTime or OriginalTime falls on the same calendar day. Failing
    ''' that, it returns the candidate with the smallest delta in days. It returns Nothing when
    ''' there is no candidate or when an error reaches Err_Handler.
    ''' </summary>
    Public Function Get_Recurring_Activity_Instance_By_MasterActivityID_And_Date(dActivityInstanceDate As Date, strMasterActivityID As String, iUserIndex As Integer, ACT_Activity_Type As Integer, Optional ByRef strActivity_ID As String = "") As Act.Framework.Activities.Activity
        On Error GoTo Err_Handler

        Dim bolIsCleared As Boolean
        Dim ACT_User_Accessor As Act.Framework.ActivityAccessors.ActivityAccessor

        ACT_User_Accessor = ACTFM.CalendarDelegates.UserAsDelegationGrantor()
        'CLEAR ALL VARIABLES
        Get_Recurring_Activity_Instance_By_MasterActivityID_And_Date = Nothing

        Dim iDayOfMonth As Integer
        Dim iMonth As Integer
        Dim iYear As Integer
        Dim dStartDate As Date
        Dim dEndDate As Date

        ' The day, month and year parts are taken here but are not used by the window below, which
        ' works from dActivityInstanceDate directly.
        iDayOfMonth = DatePart(DateInterval.Day, dActivityInstanceDate)
        iMonth = DatePart(DateInterval.Month, dActivityInstanceDate)
        iYear = DatePart(DateInterval.Year, dActivityInstanceDate)

        ' The window is chosen from the recur period. Daily subtracts the hour, so minutes are
        ' kept. For an instance at 14:30 the window runs from 00:30 to 00:30 the next day, plus 59
        ' minutes, which gives 01:29. Weekly is plus or minus 5 days, monthly is plus or minus 29
        ' days and yearly is plus or minus 11 months. Any other period gives a window that starts
        ' and ends at the instance itself.
        Select Case ACT_Activity_Type
            Case Act.Framework.Activities.ActivityRecurPeriod.Daily
                dStartDate = DateAdd(DateInterval.Hour, (0 - DatePart(DateInterval.Hour, dActivityInstanceDate)), dActivityInstanceDate)
                dEndDate = DateAdd(DateInterval.Hour, (24 - DatePart(DateInterval.Hour, dActivityInstanceDate)), dActivityInstanceDate)
                dEndDate = DateAdd(DateInterval.Minute, 59, dEndDate)
            Case Act.Framework.Activities.ActivityRecurPeriod.Weekly
                dStartDate = DateAdd(DateInterval.Day, -5, dActivityInstanceDate)
                dEndDate = DateAdd(DateInterval.Day, 5, dActivityInstanceDate)
            Case Act.Framework.Activities.ActivityRecurPeriod.Monthly
                dStartDate = DateAdd(DateInterval.Day, -29, dActivityInstanceDate)
                dEndDate = DateAdd(DateInterval.Day, 29, dActivityInstanceDate)

            Case Act.Framework.Activities.ActivityRecurPeriod.Yearly
                dStartDate = DateAdd(DateInterval.Month, -11, dActivityInstanceDate)
                dEndDate = DateAdd(DateInterval.Month, 11, dActivityInstanceDate)
            Case Else
                dStartDate = dActivityInstanceDate
                dEndDate = dActivityInstanceDate
        End Select

        Dim MyActivityList As Act.Framework.Activities.ActivityList

        ' From here errors resume at the next line instead of reaching Err_Handler. A failed list
        ' fetch is cleared and traced, and execution goes on.
        On Error Resume Next
        MyActivityList = ACTFM.Activities.GetActivityList(Nothing, Nothing, dStartDate, dEndDate)
        If Err.Number Then
            Err.Clear()
            If DB_Level.iDB_Activities_Outlook_To_ACT <> 0 Then
                PCRM_Status_Handling_Module("GRAIBMAD  1-100-1")
            End If
        End If

        If DB_Level.iDB_Activities_Outlook_To_ACT Then
            PCRM_Status_Handling_Module("GRAIBMAD  2: MyActivityList.count: " & MyActivityList.Count)
        End If

        Dim oActivity As Act.Framework.Activities.Activity
        Dim i As Integer
        ' -1 in matchIndex means no candidate was kept. Match_Delta starts at 100, so only a
        ' delta below 100 days replaces it.
        Dim matchIndex As Integer = -1
        Dim Match_Delta As Integer = 100

        'LOOP THROUGH THE LIST OF ACTIVITIES TO FIND ATTACH THE RIGHT ACTIVITY TO THE RIGHT APPOINTMENT BY USER:ID AND THE DAY OF THE MONTH THAT THE APPOINTMENT TAKES PLACE.

        For i = 0 To (MyActivityList.Count - 1)
            ' An item that cannot be read is skipped, and the rest of the list is still scanned.
            On Error Resume Next
            oActivity = MyActivityList.Item(i)
            If Err.Number Then
                Err.Clear()
                Continue For
            End If


            ' In this branch, an activity stays a candidate if its RecurSourceActivityId equals
            ' the master ID. It also stays a candidate if its RecurSourceActivityId,
            ' MasterActivityId or ActivityId equals strActivity_ID. In the other branch, only
            ' MasterActivityId equal to the master ID keeps it.
            If oActivity.RecurSourceActivityId.ToString <> "00000000-0000-0000-0000-000000000000" Then
                'THE RecurSourceActivityId field is populated with the RecurMasterActivityID for open ocurrances both master and open instance.
                'SKIP AN ACTIVITY THAT IS NOT THE MASTER ACTIVITY
                'IF THE RecurSourceActivityId DOES NOT EQUAL THE RecurMasterActivityID,THEN THAT HOUSTON WE HAVE A PROBLEM.
                If oActivity.RecurSourceActivityId.ToString <> strMasterActivityID Then
                    If oActivity.RecurSourceActivityId.ToString <> strActivity_ID Then
                        If oActivity.MasterActivityId.ToString() <> strActivity_ID Then
                            If oActivity.ActivityId.ToString() <> strActivity_ID Then
                                GoTo Next_Record
                            End If

                        End If
                    End If
                End If
            Else
                If oActivity.MasterActivityId.ToString() <> strMasterActivityID Then
                    'SKIP AN ACTIVITY THAT IS NOT THE MASTER ACTIVITY
                    GoTo Next_Record
                End If
            End If

            'Skip Activies that are NOT owned by the user
            If oActivity.AccessorId.ToString <> User_Database_Settings(iUserIndex).strACTUniqueID Then
                GoTo Next_Record
            End If

            'Gather the day of the month that the occurance instance uses.
            'SKIP AN ACTIVITY THAT DOES NOT OCCUR ON THE SAME DAY
            If oActivity.OccurTime.Date = dActivityInstanceDate.Date Then
                'TEST THE OCCURANCE TIME  
                If DB_Level.iDB_Activities_Outlook_To_ACT Then
                    ' The whole calendar date is compared. The first such
                    ' activity in list order is returned.
                    PCRM_Status_Handling_Module("GRAIBMAD  4: " & oActivity.ActivityId.ToString)
                End If
                Get_Recurring_Activity_Instance_By_MasterActivityID_And_Date = oActivity
                Exit Function
            Else
                If oActivity.StartTime.Date = dActivityInstanceDate.Date Then
                    'TEST THE START TIME
                    If DB_Level.iDB_Activities_Outlook_To_ACT Then
                        PCRM_Status_Handling_Module("GRAIBMAD  4: " & oActivity.ActivityId.ToString)
                    End If
                    Get_Recurring_Activity_Instance_By_MasterActivityID_And_Date = oActivity
                    Exit Function
                Else
                    If oActivity.OriginalTime.Date = dActivityInstanceDate.Date Then
                        'THEN TEST THE ORIGINAL TIME
                        If DB_Level.iDB_Activities_Outlook_To_ACT Then
                            PCRM_Status_Handling_Module("GRAIBMAD  4: " & oActivity.ActivityId.ToString)
                        End If
                        Get_Recurring_Activity_Instance_By_MasterActivityID_And_Date = oActivity
                        Exit Function
                    End If
                End If
            End If

            'KEEP THE ACTIVITY THAT IS THE CLOSEST IN DELTA.
            If oActivity.OccurTime.Year > dActivityInstanceDate.Year Then
                ' Adds 365 when the occurrence falls in a later year. Example: instance on day
                ' 364, occurrence on day 2 of the next year gives 2 + 365 - 364 = 3. Otherwise the
                ' delta is the number of days between the two dates, in either direction.
                If Match_Delta > (DatePart(DateInterval.DayOfYear, oActivity.OccurTime) + 365 - DatePart(DateInterval.DayOfYear, dActivityInstanceDate)) Then
                    matchIndex = i
                    Match_Delta = DatePart(DateInterval.DayOfYear, oActivity.OccurTime) + 365 - DatePart(DateInterval.DayOfYear, dActivityInstanceDate)
                End If
            Else
                ' This branch covers the same year and any earlier year. Here the delta is the
                ' absolute day count. For example, an instance on the 10th and an occurrence on
                ' the 7th of the same month give 3. The strict greater-than keeps the earlier list
                ' entry when two deltas tie.
                If Match_Delta > Math.Abs(DateDiff(DateInterval.Day, dActivityInstanceDate.Date, oActivity.OccurTime.Date)) Then
                    matchIndex = i
                    Match_Delta = CInt(Math.Abs(DateDiff(DateInterval.Day, dActivityInstanceDate.Date, oActivity.OccurTime.Date)))
                End If
            End If
Next_Record:
        Next

        ' Only a candidate with a delta under 100 days sets matchIndex. That entry is read again
        ' from the list by its index.
        If matchIndex = -1 Then
            Get_Recurring_Activity_Instance_By_MasterActivityID_And_Date = Nothing
            Exit Function
        Else
            Get_Recurring_Activity_Instance_By_MasterActivityID_And_Date = MyActivityList.Item(matchIndex)
        End If

Exit_Err_Handler:
        Exit Function
' Reached only by errors raised before the first On Error Resume Next, such as getting the
' accessor or computing the window, and it returns Nothing.
Err_Handler:
        Get_Recurring_Activity_Instance_By_MasterActivityID_And_Date = Nothing
        Resume Exit_Err_Handler

    End Function
End Module
