' Stand-in for the ACT! SDK's activities (Act.Framework.Activities, ActivityAccessors, CalendarDelegates):
' ACT! is a host program and is not rebuilt. An activity is a row of the Activity table, its contacts and
' scheduled-for users rows of ActivityContact and ActivityUser. Lists hold one instance per scheduled-for
' user and occurrence, recurring activities repeating by their RecurSpec.
Imports System.Text.RegularExpressions
Imports Act.Framework.ActivityAccessors
Imports Act.Framework.CalendarDelegates
Imports Act.Framework.Contacts
Imports Act.Framework.Database
Imports Act.Framework.Histories
Imports Act.Framework.MutableEntities
Imports Act.Framework.Users

Namespace Act.Framework.ActivityAccessors
    ' The user whose calendar an activity is read or changed in.
    Public Class ActivityAccessor
        Friend oUser As User

        Friend Sub New(ByVal u As User)
            oUser = u
        End Sub

        Public ReadOnly Property ID() As Guid
            Get
                Return oUser.ID
            End Get
        End Property

        Public ReadOnly Property Name() As String
            Get
                Return oUser.Name
            End Get
        End Property

        Public ReadOnly Property Key() As Guid
            Get
                Return oUser.ID
            End Get
        End Property
    End Class
End Namespace

Namespace Act.Framework.CalendarDelegates
    Public Class CalendarDelegateGrantor
        Inherits ActivityAccessor

        Friend Sub New(ByVal u As User)
            MyBase.New(u)
        End Sub
    End Class

    Public Class CalendarDelegateManager
        Private Fm As ActFramework

        Friend Sub New(ByVal oFramework As ActFramework)
            Fm = oFramework
        End Sub

        Public Function UserAsDelegationGrantor() As CalendarDelegateGrantor
            Return New CalendarDelegateGrantor(Fm.CurrentUser)
        End Function

        ' The user with this id, or whose own contact record has it.
        Public Function GetCalendarDelegateGrantorByAccessorId(ByVal gID As Guid) As CalendarDelegateGrantor
            For Each u As User In Fm.Users.Users
                If u.ID = gID OrElse ActDatabase.GuidValue(u.Item("CONTACTID")) = gID Then Return New CalendarDelegateGrantor(u)
            Next
            Throw New ArgumentException("No user has the id " & gID.ToString())
        End Function
    End Class
End Namespace

Namespace Act.Framework.Activities
    Public Enum StandardActivityType
        [Call] = 1
        Meeting = 2
        ToDo = 3
    End Enum

    Public Enum StandardActivityPriority
        High = 0
        Medium = 1
        Low = 2
    End Enum

    Public Enum ActivityRecurPeriod
        None = 0
        Daily = 1
        Weekly = 2
        Monthly = 3
        Yearly = 4
    End Enum

    Public Enum ActivityRecurTypedDay
        None = 0
        First = 1
        Second = 2
        Third = 3
        Fourth = 4
        Last = 5
    End Enum

    Public Enum ActivityRecurModifier
        Same = 0
    End Enum

    Public Enum ActivityRecurDayType
        Day = 0
    End Enum

    Public Enum FirstInstanceRestriction
        NoRestriction = 0
        All = 0
        AllInstances = 0
        Include = 0
        TasksAndActivities = 0
        fClearedAndNotCleared = 0
        [True] = 0
        FirstInstanceOnly = 1
        FirstOnly = 1
        OnlyFirstInstance = 1
        FirstInstance = 1
        IncludeRecurringTaskFirstInstance = 1
        FirstInstanceAndExceptions = 2
        LastInstance = 3
    End Enum

    Public Enum RecurringChangeOption
        UseMasterRecord = 0
        SingleOccurance = 1
    End Enum

    Public Enum ActivityInvitationStatus
        None = 0
        ReceivedPending = 1
        ReceivedTentative = 2
    End Enum

    Public Enum ActivityField
        ActivityId = 0
        Id = 0
        Key = 0
        MasterActivityId = 1
        ActivitiesMasterActivityId = 1
        RecurSourceActivityId = 2
        ActivitiesContactId = 3
        AccessorId = 4
        Accessor = 4
        UserID = 4
        CreatedByUserId = 5
        Cleared = 6
        OccurTime = 7
        StartTime = 46
        StartDate = 46
        EndDate = 9
        EditDate = 10
        Priority = 11
        RecurrenceType = 12
        Regarding = 13
        RegardingID = 13
        RegardingObject = 13
        Status = 14
        Timeless = 15
        ActivityType = 76
    End Enum

    Public Interface IActivity
    End Interface

    Public Interface IActivityFilterCriteria
        Inherits IFilterCriteria
    End Interface

    Public Class ActivityType
        Friend m_ID As Integer
        Friend m_Name As String

        Friend Sub New(ByVal iID As Integer, ByVal strName As String)
            m_ID = iID
            m_Name = strName
        End Sub

        Public ReadOnly Property Name() As String
            Get
                Return m_Name
            End Get
        End Property

        Public ReadOnly Property Id() As Integer
            Get
                Return m_ID
            End Get
        End Property

        Public ReadOnly Property ActivityTypeId() As Integer
            Get
                Return m_ID
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return m_Name
        End Function
    End Class

    Public Class ActivityPriority
        Friend m_ID As Integer

        Friend Sub New(ByVal iID As Integer)
            m_ID = iID
        End Sub

        Public ReadOnly Property Id() As Integer
            Get
                Return m_ID
            End Get
        End Property

        Public ReadOnly Property Name() As String
            Get
                Return CType(m_ID, StandardActivityPriority).ToString()
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class

    Public Class ActivityRecurDay
        Friend m_Day As ActivityRecurTypedDay

        Public Sub New(ByVal eDay As ActivityRecurTypedDay)
            m_Day = eDay
        End Sub
    End Class

    ' How an activity repeats: every Frequency days, weeks, months or years up to EndDate, or endlessly.
    Public Class ActivityRecurSpec
        Private m_Period As ActivityRecurPeriod
        Private m_Frequency As Integer
        Private m_Modifier As ActivityRecurModifier
        Private m_DayType As ActivityRecurDayType
        Private m_Day As ActivityRecurDay
        Private m_Month As Integer
        Private m_IsEndless As Boolean
        Private m_EndDate As Date

        Public Property Period() As ActivityRecurPeriod
            Get
                Return m_Period
            End Get
            Set(ByVal value As ActivityRecurPeriod)
                m_Period = value
            End Set
        End Property

        Public Property Frequency() As Integer
            Get
                Return m_Frequency
            End Get
            Set(ByVal value As Integer)
                m_Frequency = value
            End Set
        End Property

        Public Property Modifier() As ActivityRecurModifier
            Get
                Return m_Modifier
            End Get
            Set(ByVal value As ActivityRecurModifier)
                m_Modifier = value
            End Set
        End Property

        Public Property DayType() As ActivityRecurDayType
            Get
                Return m_DayType
            End Get
            Set(ByVal value As ActivityRecurDayType)
                m_DayType = value
            End Set
        End Property

        Public Property Day() As ActivityRecurDay
            Get
                Return m_Day
            End Get
            Set(ByVal value As ActivityRecurDay)
                m_Day = value
            End Set
        End Property

        Public Property Month() As Integer
            Get
                Return m_Month
            End Get
            Set(ByVal value As Integer)
                m_Month = value
            End Set
        End Property

        Public Property IsEndless() As Boolean
            Get
                Return m_IsEndless
            End Get
            Set(ByVal value As Boolean)
                m_IsEndless = value
                If value Then m_EndDate = Date.MaxValue
            End Set
        End Property

        Public Property EndDate() As Date
            Get
                Return m_EndDate
            End Get
            Set(ByVal value As Date)
                m_EndDate = value
                m_IsEndless = (value = Date.MaxValue)
            End Set
        End Property
    End Class

    Public Class ActivityTemplate
        Inherits MutableEntity
        Friend m_Contacts As ContactList
        Friend m_Users As List(Of Guid)
        Friend m_RecurSpec As ActivityRecurSpec

        Friend Sub New(ByVal oFramework As ActFramework, ByVal r As DataRow)
            MyBase.New(oFramework, r)
        End Sub

        Public ReadOnly Property ActivityId() As Guid
            Get
                Return ID
            End Get
        End Property

        Public Overridable Property Regarding() As String
            Get
                Return CStr(Item("REGARDING"))
            End Get
            Set(ByVal value As String)
                SetItem("REGARDING", value)
            End Set
        End Property

        Public Overridable Property Details() As String
            Get
                Return CStr(Item("DETAILS"))
            End Get
            Set(ByVal value As String)
                SetItem("DETAILS", value)
            End Set
        End Property

        Public Overridable Property StartTime() As Date
            Get
                Return ActDatabase.DateValue(Row("STARTTIME"))
            End Get
            Set(ByVal value As Date)
                Row("STARTTIME") = value
            End Set
        End Property

        Public Overridable Property EndTime() As Date
            Get
                Return ActDatabase.DateValue(Row("ENDTIME"))
            End Get
            Set(ByVal value As Date)
                Row("ENDTIME") = value
            End Set
        End Property

        Public Property ExternalId() As String
            Get
                ' An activity that came from nowhere else has an empty external id.
                Return If(CStr(Item("EXTERNALID")), "")
            End Get
            Set(ByVal value As String)
                SetItem("EXTERNALID", value)
            End Set
        End Property

        Public Property IsAlarmed() As Boolean
            Get
                Return CBool(Row("ISALARMED"))
            End Get
            Set(ByVal value As Boolean)
                Row("ISALARMED") = value
            End Set
        End Property

        Public Property IsPrivate() As Boolean
            Get
                Return CBool(Row("ISPRIVATE"))
            End Get
            Set(ByVal value As Boolean)
                Row("ISPRIVATE") = value
            End Set
        End Property

        Public Property IsTimeless() As Boolean
            Get
                Return CBool(Row("ISTIMELESS"))
            End Get
            Set(ByVal value As Boolean)
                Row("ISTIMELESS") = value
            End Set
        End Property

        Public Property Priority() As ActivityPriority
            Get
                Return New ActivityPriority(CInt(Row("PRIORITY")))
            End Get
            Set(ByVal value As ActivityPriority)
                Row("PRIORITY") = value.Id
            End Set
        End Property

        Public ReadOnly Property CreateDate() As Date
            Get
                Return ActDatabase.DateValue(Row("CREATEDATE"))
            End Get
        End Property

        Public ReadOnly Property EditDate() As Date
            Get
                Return ActDatabase.DateValue(Row("EDITDATE"))
            End Get
        End Property

        ' The user who scheduled it; a new organizer is also scheduled for it.
        Public Property Organizer() As CalendarDelegateGrantor
            Get
                Return New CalendarDelegateGrantor(New User(Fm, Fm.Database().FindRow("User", CType(Row("ORGANIZERID"), Guid))))
            End Get
            Set(ByVal value As CalendarDelegateGrantor)
                Row("ORGANIZERID") = value.ID
                If Row.RowState = DataRowState.Detached Then m_Users = New List(Of Guid) From {value.ID}
            End Set
        End Property

        Public ReadOnly Property ActivityContacts() As ContactList
            Get
                If m_Contacts Is Nothing Then m_Contacts = Fm.Contacts.GetContactsByID(Nothing, Fm.Database().Links("ActivityContact", "ACTIVITYID", ID, "CONTACTID"))
                Return m_Contacts
            End Get
        End Property

        Public ReadOnly Property RecurSpec() As ActivityRecurSpec
            Get
                If m_RecurSpec Is Nothing Then
                    m_RecurSpec = New ActivityRecurSpec
                    m_RecurSpec.Period = CType(Row("RECURPERIOD"), ActivityRecurPeriod)
                    m_RecurSpec.Frequency = CInt(Row("RECURFREQUENCY"))
                    m_RecurSpec.Day = New ActivityRecurDay(CType(Row("RECURDAY"), ActivityRecurTypedDay))
                    m_RecurSpec.Month = CInt(Row("RECURMONTH"))
                    m_RecurSpec.EndDate = If(IsDBNull(Row("RECURENDDATE")), Date.MaxValue, CDate(Row("RECURENDDATE")))
                End If
                Return m_RecurSpec
            End Get
        End Property

        Public Overrides Sub Update()
            If m_RecurSpec IsNot Nothing Then
                Row("RECURPERIOD") = m_RecurSpec.Period
                Row("RECURFREQUENCY") = m_RecurSpec.Frequency
                Row("RECURDAY") = If(m_RecurSpec.Day Is Nothing, 0, m_RecurSpec.Day.m_Day)
                Row("RECURMONTH") = m_RecurSpec.Month
                Row("RECURENDDATE") = If(m_RecurSpec.IsEndless OrElse m_RecurSpec.EndDate = Date.MinValue, DBNull.Value, CType(m_RecurSpec.EndDate, Object))
            End If
            If m_Contacts IsNot Nothing Then
                ' A user whose own contact is taken off the activity is no longer scheduled for it.
                Dim lstBefore As List(Of Guid) = Fm.Database().Links("ActivityContact", "ACTIVITYID", ID, "CONTACTID")
                Dim lstGone As List(Of Guid) = Fm.Users.Users.Where(Function(u) lstBefore.Contains(ActDatabase.GuidValue(u.Item("CONTACTID"))) AndAlso Not m_Contacts.Any(Function(c) c.ID.Equals(u.Item("CONTACTID")))).Select(Function(u) u.ID).ToList()
                If lstGone.Count > 0 Then m_Users = If(m_Users, Fm.Database().Links("ActivityUser", "ACTIVITYID", ID, "USERID")).Except(lstGone).ToList()
                Fm.Database().SetLinks("ActivityContact", "ACTIVITYID", ID, "CONTACTID", m_Contacts.Select(Function(c) c.ID))
            End If
            If m_Users IsNot Nothing Then Fm.Database().SetLinks("ActivityUser", "ACTIVITYID", ID, "USERID", m_Users)
            MyBase.Update()
        End Sub
    End Class

    ' One occurrence of an activity in one scheduled-for user's calendar.
    Public Class Activity
        Inherits ActivityTemplate
        Implements IActivity
        Friend m_Occur As Date
        Friend m_Accessor As Guid
        Friend m_Exception As DataRow
        Public RecurChangeOption As RecurringChangeOption

        Friend Sub New(ByVal oFramework As ActFramework, ByVal r As DataRow, ByVal dOccur As Date, ByVal gAccessor As Guid)
            MyBase.New(oFramework, r)
            m_Occur = dOccur
            m_Accessor = gAccessor
        End Sub

        Public ReadOnly Property MasterActivityId() As Guid
            Get
                Return ID
            End Get
        End Property

        ' Set on the occurrences that a recurring activity generates after its first, empty on the
        ' series' first occurrence and on a single activity.
        Public ReadOnly Property RecurSourceActivityId() As Guid
            Get
                Return If(IsRecurringEvent AndAlso Not IsFirstOccurrence, ID, Guid.Empty)
            End Get
        End Property

        Public ReadOnly Property AccessorId() As Guid
            Get
                Return m_Accessor
            End Get
        End Property

        Public ReadOnly Property AccessorName() As String
            Get
                Dim r As DataRow = Fm.Database().FindRow("User", m_Accessor)
                Return If(r Is Nothing, Nothing, CStr(r("NAME")))
            End Get
        End Property

        Public ReadOnly Property IsDeleted() As Boolean
            Get
                Return Row.RowState = DataRowState.Deleted OrElse Row.RowState = DataRowState.Detached OrElse DeletedDates.Contains(m_Occur.Date)
            End Get
        End Property

        Public ReadOnly Property IsRecurEndless() As Boolean
            Get
                Return IsRecurringEvent AndAlso IsDBNull(Row("RECURENDDATE"))
            End Get
        End Property

        Public ReadOnly Property OrganizeUserId() As Guid
            Get
                Return CType(Row("ORGANIZERID"), Guid)
            End Get
        End Property

        Public ReadOnly Property TypeId() As Integer
            Get
                Return CInt(Row("TYPEID"))
            End Get
        End Property

        ' The row that holds this occurrence's own times and text, made on the first change of an
        ' occurrence with RecurChangeOption SingleOccurance.
        Private Function ExceptionRow(ByVal bolCreate As Boolean) As DataRow
            If m_Exception Is Nothing AndAlso bolCreate AndAlso IsRecurringEvent AndAlso RecurChangeOption = RecurringChangeOption.SingleOccurance Then
                m_Exception = Fm.Database().Table("ActivityException").NewRow()
                m_Exception("ACTIVITYID") = ID
                m_Exception("ORIGINALDATE") = m_Occur.Date
                m_Exception("STARTTIME") = m_Occur
                m_Exception("ENDTIME") = m_Occur + (MyBase.EndTime - MyBase.StartTime)
                m_Exception("REGARDING") = MyBase.Regarding
                m_Exception("DETAILS") = MyBase.Details
            End If
            Return m_Exception
        End Function

        Public Overrides Property StartTime() As Date
            Get
                If m_Exception IsNot Nothing Then Return CDate(m_Exception("STARTTIME"))
                Return MyBase.StartTime
            End Get
            Set(ByVal value As Date)
                If ExceptionRow(True) IsNot Nothing Then m_Exception("STARTTIME") = value Else MyBase.StartTime = value
            End Set
        End Property

        Public Overrides Property EndTime() As Date
            Get
                If m_Exception IsNot Nothing Then Return CDate(m_Exception("ENDTIME"))
                Return MyBase.EndTime
            End Get
            Set(ByVal value As Date)
                If ExceptionRow(True) IsNot Nothing Then m_Exception("ENDTIME") = value Else MyBase.EndTime = value
            End Set
        End Property

        Public Overrides Property Regarding() As String
            Get
                If m_Exception IsNot Nothing Then Return CStr(ActDatabase.Value(m_Exception("REGARDING")))
                Return MyBase.Regarding
            End Get
            Set(ByVal value As String)
                If ExceptionRow(True) IsNot Nothing Then m_Exception("REGARDING") = value Else MyBase.Regarding = value
            End Set
        End Property

        Public Overrides Property Details() As String
            Get
                If m_Exception IsNot Nothing Then Return CStr(ActDatabase.Value(m_Exception("DETAILS")))
                Return MyBase.Details
            End Get
            Set(ByVal value As String)
                If ExceptionRow(True) IsNot Nothing Then m_Exception("DETAILS") = value Else MyBase.Details = value
            End Set
        End Property

        ' This occurrence's start and end; a single activity's are its own.
        Public Property OccurTime() As Date
            Get
                If m_Exception IsNot Nothing OrElse Not IsRecurringEvent Then Return StartTime
                Return m_Occur
            End Get
            Set(ByVal value As Date)
                StartTime = value
            End Set
        End Property

        Public Property OccurEndTime() As Date
            Get
                If m_Exception IsNot Nothing OrElse Not IsRecurringEvent Then Return EndTime
                Return m_Occur + (MyBase.EndTime - MyBase.StartTime)
            End Get
            Set(ByVal value As Date)
                EndTime = value
            End Set
        End Property

        Public Overrides Sub Update()
            If m_Exception IsNot Nothing AndAlso m_Exception.RowState = DataRowState.Detached Then m_Exception.Table.Rows.Add(m_Exception)
            MyBase.Update()
        End Sub

        Public ReadOnly Property OriginalTime() As Date
            Get
                Return m_Occur
            End Get
        End Property

        Public ReadOnly Property IsRecurringEvent() As Boolean
            Get
                Return CInt(Row("RECURPERIOD")) <> ActivityRecurPeriod.None
            End Get
        End Property

        Public ReadOnly Property RecurPeriod() As ActivityRecurPeriod
            Get
                Return CType(Row("RECURPERIOD"), ActivityRecurPeriod)
            End Get
        End Property

        Public ReadOnly Property RecurFreq() As Integer
            Get
                Return If(IsRecurringEvent, CInt(Row("RECURFREQUENCY")), 0)
            End Get
        End Property

        Public ReadOnly Property RecurEndDate() As Date
            Get
                Return RecurSpec.EndDate
            End Get
        End Property

        Public ReadOnly Property ClearedDates() As List(Of Date)
            Get
                Return DateList("CLEAREDDATES")
            End Get
        End Property

        Public ReadOnly Property DeletedDates() As List(Of Date)
            Get
                Return DateList("DELETEDDATES")
            End Get
        End Property

        Public Property IsCleared() As Boolean
            Get
                If IsRecurringEvent Then Return ClearedDates.Contains(m_Occur.Date)
                Return CBool(Row("ISCLEARED"))
            End Get
            Set(ByVal value As Boolean)
                If IsRecurringEvent Then AddDate("CLEAREDDATES", m_Occur, value) Else Row("ISCLEARED") = value
            End Set
        End Property

        Public ReadOnly Property IsFirstOccurrence() As Boolean
            Get
                Return Not IsRecurringEvent OrElse Occurrences(Date.MinValue, m_Occur).FirstOrDefault() = m_Occur
            End Get
        End Property

        Public ReadOnly Property InvitationStatus() As ActivityInvitationStatus
            Get
                Return CType(Row("INVITATIONSTATUS"), ActivityInvitationStatus)
            End Get
        End Property

        Public ReadOnly Property IsClearedWithHistory() As Boolean
            Get
                Return IsCleared
            End Get
        End Property

        Public Sub UpdateInvitationStatus(ByVal eStatus As ActivityInvitationStatus)
            Row("INVITATIONSTATUS") = eStatus
            Fm.Database().Save()
        End Sub

        Friend Function DateList(ByVal strColumn As String) As List(Of Date)
            Dim lst As New List(Of Date)
            For Each s As String In Split(CStr(Item(strColumn)), ";")
                If s <> "" Then lst.Add(Date.Parse(s, Globalization.CultureInfo.InvariantCulture))
            Next
            Return lst
        End Function

        Friend Sub AddDate(ByVal strColumn As String, ByVal d As Date, ByVal bolAdd As Boolean)
            Dim lst As List(Of Date) = DateList(strColumn)
            lst.Remove(d.Date)
            If bolAdd Then lst.Add(d.Date)
            Row(strColumn) = String.Join(";", lst.Select(Function(x) x.ToString("yyyy-MM-dd")))
        End Sub

        ' The starts of its occurrences from dFrom to dTo (a single activity has one).
        Friend Function Occurrences(ByVal dFrom As Date, ByVal dTo As Date) As List(Of Date)
            Dim lst As New List(Of Date)
            Dim dStart As Date = MyBase.StartTime
            If Not IsRecurringEvent Then
                If dStart <= dTo AndAlso OccurEndFor(dStart) >= dFrom Then lst.Add(dStart)
                Return lst
            End If
            Dim lstDeleted As List(Of Date) = DeletedDates
            Dim iFreq As Integer = Math.Max(1, CInt(Row("RECURFREQUENCY")))
            For n As Integer = 0 To 5000
                Dim d As Date
                Select Case RecurPeriod
                    Case ActivityRecurPeriod.Daily : d = dStart.AddDays(n * iFreq)
                    Case ActivityRecurPeriod.Weekly : d = dStart.AddDays(7 * n * iFreq)
                    Case ActivityRecurPeriod.Monthly
                        d = dStart.AddMonths(n * iFreq)
                        Dim iDay As Integer = CInt(Row("RECURDAY"))
                        If iDay = ActivityRecurTypedDay.Last Then
                            d = d.AddDays(Date.DaysInMonth(d.Year, d.Month) - d.Day)
                        ElseIf iDay > 0 Then
                            d = d.AddDays(iDay - d.Day)
                        End If
                    Case Else : d = dStart.AddYears(n * iFreq)
                End Select
                If d > dTo OrElse d.Date > RecurEndDate.Date Then Exit For
                If d >= dStart AndAlso OccurEndFor(d) >= dFrom AndAlso Not lstDeleted.Contains(d.Date) Then lst.Add(d)
            Next
            Return lst
        End Function

        Private Function OccurEndFor(ByVal d As Date) As Date
            Return d + (MyBase.EndTime - MyBase.StartTime)
        End Function
    End Class

    Public Class ActivityList
        Inherits List(Of Activity)
    End Class

    Public Class ActivityFieldDescriptor
        Friend m_Field As ActivityField

        Public Sub New(ByVal eField As ActivityField)
            m_Field = eField
        End Sub

        Public ReadOnly Property Name() As String
            Get
                Return m_Field.ToString()
            End Get
        End Property

        Public ReadOnly Property DisplayName() As String
            Get
                Return m_Field.ToString()
            End Get
        End Property

        Public ReadOnly Property ColumnName() As String
            Get
                Return m_Field.ToString().ToUpper()
            End Get
        End Property

        ' Occurrence fields stand in a table of their own.
        Public ReadOnly Property TableName() As String
            Get
                Return If(m_Field = ActivityField.OccurTime, "dbo.TBL_ACTIVITY_OCCURRENCE", "TBL_ACTIVITY")
            End Get
        End Property

        Public ReadOnly Property IsReadOnly() As Boolean
            Get
                Return ACTFieldType = FieldDataType.Uniqueid OrElse m_Field = ActivityField.EditDate
            End Get
        End Property

        Public ReadOnly Property ACTFieldType() As FieldDataType
            Get
                Select Case m_Field
                    Case ActivityField.Cleared, ActivityField.Status, ActivityField.Timeless : Return FieldDataType.Boolean
                    Case ActivityField.EditDate, ActivityField.StartTime, ActivityField.EndDate, ActivityField.OccurTime : Return FieldDataType.DateTime
                    Case ActivityField.Priority, ActivityField.RecurrenceType, ActivityField.ActivityType : Return FieldDataType.Number
                    Case ActivityField.Regarding : Return FieldDataType.Character
                    Case Else : Return FieldDataType.Uniqueid
                End Select
            End Get
        End Property

        Public Function GetValue(ByVal a As Activity) As Object
            Select Case m_Field
                Case ActivityField.ActivityId, ActivityField.MasterActivityId : Return a.ID
                Case ActivityField.RecurSourceActivityId : Return a.RecurSourceActivityId
                Case ActivityField.ActivitiesContactId : Return a.ActivityContacts.Select(Function(c) c.ID).ToArray()
                Case ActivityField.AccessorId : Return a.AccessorId
                Case ActivityField.CreatedByUserId : Return a.OrganizeUserId
                Case ActivityField.Cleared, ActivityField.Status : Return a.IsCleared
                Case ActivityField.EditDate : Return a.EditDate
                Case ActivityField.StartTime, ActivityField.OccurTime : Return a.OccurTime
                Case ActivityField.EndDate : Return a.OccurEndTime
                Case ActivityField.Priority : Return a.Priority.Id
                Case ActivityField.RecurrenceType : Return a.RecurPeriod
                Case ActivityField.Regarding : Return a.Regarding
                Case ActivityField.Timeless : Return a.IsTimeless
                Case Else : Return a.TypeId
            End Select
        End Function
    End Class

    ' Keeps the activities whose field holds one of the values.
    Public Class ActivityInFilterCriteria
        Implements IActivityFilterCriteria
        Friend Field As ActivityFieldDescriptor
        Friend Values As New List(Of Object)

        Public Sub New()
        End Sub

        Public Sub New(ByVal oField As ActivityFieldDescriptor, ByVal oValues As Object)
            Field = oField
            If TypeOf oValues Is IEnumerable AndAlso Not TypeOf oValues Is String Then
                For Each o As Object In CType(oValues, IEnumerable)
                    Values.Add(o)
                Next
            Else
                Values.Add(oValues)
            End If
        End Sub

        Public Function GetClause() As String Implements IFilterCriteria.GetClause
            Return Field.ColumnName & " IN ('" & String.Join("', '", Values) & "')"
        End Function

        Friend Function Matches(ByVal a As Activity) As Boolean
            If Field Is Nothing Then Return True
            Dim oValue As Object = Field.GetValue(a)
            ' An Id is both the activity's and, in a user's calendar, the user's.
            If Field.m_Field = ActivityField.Id Then oValue = {a.ID, a.AccessorId}
            Dim Items As IEnumerable = If(TypeOf oValue Is Array, CType(oValue, IEnumerable), {oValue})
            For Each v As Object In Values
                For Each o As Object In Items
                    If o Is Nothing OrElse v Is Nothing Then Continue For
                    If TypeOf o Is Boolean Then
                        If CBool(o) = CBool(v) Then Return True
                    ElseIf String.Equals(o.ToString(), v.ToString(), StringComparison.OrdinalIgnoreCase) Then
                        Return True
                    End If
                Next
            Next
            Return False
        End Function
    End Class

    ' Keeps the activities whose date field lies from dFrom to dTo.
    Public Class ActivityDateFilterCriteria
        Implements IActivityFilterCriteria
        Friend Field As ActivityFieldDescriptor
        Friend dFrom As Date
        Friend dTo As Date

        Public Sub New(ByVal oField As ActivityFieldDescriptor, ByVal dStart As Date, ByVal dEnd As Date)
            Field = oField
            dFrom = dStart
            dTo = dEnd
        End Sub

        Public Function GetClause() As String Implements IFilterCriteria.GetClause
            Return Field.ColumnName & " >= '" & Format(dFrom, "yyyy-MM-dd HH:mm") & "' AND " & Field.ColumnName & " <= '" & Format(dTo, "yyyy-MM-dd HH:mm") & "'"
        End Function

        Friend Function Matches(ByVal a As Activity) As Boolean
            Dim d As Date = CDate(Field.GetValue(a))
            Return d >= dFrom AndAlso d <= dTo
        End Function
    End Class

    Public Class ActivitySortCriteria
        Friend Field As ActivityFieldDescriptor
        Friend SortDirection As ComponentModel.ListSortDirection

        Public Sub New(ByVal oField As ActivityFieldDescriptor, ByVal eDirection As ComponentModel.ListSortDirection)
            Field = oField
            SortDirection = eDirection
        End Sub
    End Class

    Public Class ActivityManager
        Private Fm As ActFramework

        Friend Sub New(ByVal oFramework As ActFramework)
            Fm = oFramework
        End Sub

        Public Function CreateActivity(ByVal oType As Object) As ActivityTemplate
            Dim r As DataRow = MutableEntity.NewRow(Fm, "Activity")
            r("TYPEID") = If(TypeOf oType Is ActivityType, CType(oType, ActivityType).Id, CInt(oType))
            r("STARTTIME") = Now
            r("ENDTIME") = Now
            r("PRIORITY") = StandardActivityPriority.Medium
            Dim t As New ActivityTemplate(Fm, r)
            t.Organizer = Fm.CalendarDelegates.UserAsDelegationGrantor()
            Return t
        End Function

        Public Function GetActivityTypes() As ActivityType()
            Return Fm.Database().Table("ActivityType").Rows.Cast(Of DataRow).Select(Function(r) New ActivityType(CInt(r("ID")), CStr(r("NAME")))).ToArray()
        End Function

        ' By name, id or StandardActivityType.
        Public Function GetActivityType(ByVal oType As Object) As ActivityType
            For Each t As ActivityType In GetActivityTypes()
                If (TypeOf oType Is String AndAlso String.Equals(t.Name, CStr(oType), StringComparison.OrdinalIgnoreCase)) OrElse (Not TypeOf oType Is String AndAlso t.Id = CInt(oType)) Then Return t
            Next
            Return Nothing
        End Function

        Public Function GetActivityPriority(ByVal iPriority As Integer) As ActivityPriority
            Return New ActivityPriority(iPriority)
        End Function

        Public Function GetFieldDescriptors() As ActivityFieldDescriptor()
            Return [Enum].GetValues(GetType(ActivityField)).Cast(Of ActivityField).Distinct().Select(Function(f) New ActivityFieldDescriptor(f)).ToArray()
        End Function

        ' Every occurrence from dFrom to dTo, once for each scheduled-for user, that fits the filters.
        Public Function GetActivityList(ByVal Sorts As Object, ByVal Filters As IEnumerable, ByVal dFrom As Date, ByVal dTo As Date) As ActivityList
            Return Instances(Sorts, Filters, dFrom, dTo, FirstInstanceRestriction.NoRestriction, Nothing)
        End Function

        ' Cleared and uncleared alike; filter on ActivityField.Cleared to tell them apart.
        Public Function GetTaskListItems(ByVal Sorts As Object, ByVal Filters As IEnumerable, ByVal dFrom As Date, ByVal dTo As Date, ByVal eRestriction As FirstInstanceRestriction, Optional ByVal bolOption As Boolean = False) As ActivityList
            Return Instances(Sorts, Filters, dFrom, dTo, eRestriction, Nothing)
        End Function

        Public Function GetActivityInstancesByExternalId(ByVal ExternalIds As String(), ByVal eRestriction As FirstInstanceRestriction) As ActivityList
            Return Instances(Nothing, Nothing, Date.MinValue, Date.MaxValue, eRestriction, ExternalIds)
        End Function

        Friend Function Instances(ByVal Sorts As Object, ByVal Filters As IEnumerable, ByVal dFrom As Date, ByVal dTo As Date, ByVal eRestriction As FirstInstanceRestriction, ByVal ExternalIds As String()) As ActivityList
            Dim lst As New ActivityList
            Dim db As ActDatabase = Fm.Database()
            ' Other filters are SQL on the Activity table; a column given by number is that ActivityField.
            Dim lstClauses As New List(Of String)
            If Filters IsNot Nothing Then
                For Each f As IFilterCriteria In Filters
                    If f IsNot Nothing AndAlso Not TypeOf f Is IActivityFilterCriteria Then lstClauses.Add("(" & ActDatabase.ToExpression(Regex.Replace(f.GetClause(), "^\s*(\d+)\b", Function(m) New ActivityFieldDescriptor(CType(CInt(m.Value), ActivityField)).ColumnName)) & ")")
                Next
            End If
            For Each r As DataRow In db.Table("Activity").Select(String.Join(" AND ", lstClauses))
                If ExternalIds IsNot Nothing AndAlso Not ExternalIds.Contains(CStr(ActDatabase.Value(r("EXTERNALID")))) Then Continue For
                Dim oMaster As New Activity(Fm, r, Date.MinValue, Guid.Empty)
                Dim lstOccur As List(Of Date) = oMaster.Occurrences(dFrom, dTo)
                Select Case eRestriction
                    Case FirstInstanceRestriction.FirstInstanceOnly
                        If lstOccur.Count > 1 Then lstOccur.RemoveRange(1, lstOccur.Count - 1)
                    Case FirstInstanceRestriction.FirstInstanceAndExceptions
                        Dim lstCleared As List(Of Date) = oMaster.ClearedDates
                        lstOccur = lstOccur.Where(Function(d, i) i = 0 OrElse lstCleared.Contains(d.Date)).ToList()
                    Case FirstInstanceRestriction.LastInstance
                        If lstOccur.Count > 1 Then lstOccur.RemoveRange(0, lstOccur.Count - 1)
                End Select
                Dim Exceptions As DataRow() = db.Table("ActivityException").Select().Where(Function(x) x("ACTIVITYID").Equals(oMaster.ID)).ToArray()
                For Each gUser As Guid In db.Links("ActivityUser", "ACTIVITYID", oMaster.ID, "USERID")
                    For Each d As Date In lstOccur
                        Dim a As New Activity(Fm, r, d, gUser)
                        a.m_Exception = Exceptions.FirstOrDefault(Function(x) CDate(x("ORIGINALDATE")) = d.Date)
                        If Fits(a, Filters) Then lst.Add(a)
                    Next
                Next
            Next
            If Sorts IsNot Nothing Then
                For Each s As ActivitySortCriteria In ActDatabase.AsList(Sorts).Cast(Of Object).Reverse()
                    If s Is Nothing Then Continue For
                    ' Dates and numbers sort as such, the rest as text.
                    Dim Key As Func(Of Activity, Object) = Function(a)
                                                                 Dim v As Object = s.Field.GetValue(a)
                                                                 Return If(TypeOf v Is Date OrElse TypeOf v Is Integer OrElse TypeOf v Is Boolean, v, CStr(If(v Is Nothing, "", v.ToString())))
                                                             End Function
                    Dim Sorted As List(Of Activity) = If(s.SortDirection = ComponentModel.ListSortDirection.Descending, lst.OrderByDescending(Key, Comparer(Of Object).Default), lst.OrderBy(Key, Comparer(Of Object).Default)).ToList()
                    lst.Clear()
                    lst.AddRange(Sorted)
                Next
            End If
            Return lst
        End Function

        Private Function Fits(ByVal a As Activity, ByVal Filters As IEnumerable) As Boolean
            If Filters Is Nothing Then Return True
            For Each f As Object In Filters
                If TypeOf f Is ActivityInFilterCriteria AndAlso Not CType(f, ActivityInFilterCriteria).Matches(a) Then Return False
                If TypeOf f Is ActivityDateFilterCriteria AndAlso Not CType(f, ActivityDateFilterCriteria).Matches(a) Then Return False
            Next
            Return True
        End Function

        ' Clears the occurrence (a single activity wholly) and records a history of it.
        Public Sub ClearActivity(ByVal a As Activity, ByVal oAccessor As ActivityAccessor, ByVal oHistoryType As HistoryType, ByVal bolPrivate As Boolean, ByVal dStart As Date, ByVal dEnd As Date, ByVal strDetails As String)
            If a.IsRecurringEvent Then a.AddDate("CLEAREDDATES", a.OccurTime, True) Else a.Row("ISCLEARED") = True
            a.Row("EDITDATE") = Now
            Fm.Database().Save()
            If oHistoryType IsNot Nothing Then Fm.Histories.CreateHistory(a.ActivityContacts, a.ActivityId, oHistoryType, bolPrivate, dStart, dEnd, a.Regarding, strDetails, Nothing)
        End Sub

        Public Sub UnClearActivity(ByVal a As Activity, ByVal oAccessor As ActivityAccessor)
            If a.IsRecurringEvent Then a.AddDate("CLEAREDDATES", a.OccurTime, False) Else a.Row("ISCLEARED") = False
            a.Row("EDITDATE") = Now
            Fm.Database().Save()
        End Sub

        ' Deletes one occurrence of a recurring activity, or the whole activity when bolAllOccurrences
        ' is set or it doesn't recur.
        Public Sub DeleteActivity(ByVal a As Activity, ByVal oAccessor As ActivityAccessor, Optional ByVal bolAllOccurrences As Boolean = False)
            If a.IsRecurringEvent AndAlso Not bolAllOccurrences Then
                a.AddDate("DELETEDDATES", a.OccurTime, True)
                a.Row("EDITDATE") = Now
                Fm.Database().Save()
            Else
                DeleteActivitySeriesItems(a, oAccessor)
            End If
        End Sub

        Public Sub DeleteActivitySeriesItems(ByVal a As IActivity, ByVal oAccessor As ActivityAccessor)
            Dim oActivity As Activity = CType(a, Activity)
            Fm.Database().SetLinks("ActivityContact", "ACTIVITYID", oActivity.ID, "CONTACTID", Nothing)
            Fm.Database().SetLinks("ActivityUser", "ACTIVITYID", oActivity.ID, "USERID", Nothing)
            For Each x As DataRow In Fm.Database().Table("ActivityException").Select()
                If x("ACTIVITYID").Equals(oActivity.ID) Then x.Delete()
            Next
            oActivity.Delete()
        End Sub
    End Class
End Namespace
