' Stand-in for the ACT! SDK's histories, notes and attachments (Act.Framework.Histories, Notes,
' SupplementalFiles): ACT! is a host program and is not rebuilt. Histories and notes are rows of the History
' and Note tables, linked to contacts by HistoryContact and NoteContact; attachments are files copied into
' the Attachments folder beside the database.
Imports System.IO
Imports Act.Framework.Contacts
Imports Act.Framework.Database
Imports Act.Framework.MutableEntities
Imports Act.Framework.Opportunities
Imports Act.Framework.SupplementalFiles

Namespace Act.Framework.SupplementalFiles
    Public Enum AttachmentMate
        NormalAttachment = 0
        Contact = 1
        Email = 2
    End Enum

    Public Class Attachment
        Friend FilePath As String
        Friend DisplayName As String

        Friend Sub New(ByVal strPath As String, ByVal strName As String)
            FilePath = strPath
            DisplayName = strName
        End Sub
    End Class

    Public Class SupplementalFileManager
        Private Fm As ActFramework

        Friend Sub New(ByVal oFramework As ActFramework)
            Fm = oFramework
        End Sub

        ' Copies the file into the database's Attachments folder.
        Public Function CreateAttachment(ByVal eMate As AttachmentMate, ByVal strFile As String, ByVal strDisplayName As String, ByVal bolRemoveSource As Boolean) As Attachment
            Dim strFolder As String = Path.Combine(Path.GetDirectoryName(Fm.Database().FileName), "Attachments")
            Directory.CreateDirectory(strFolder)
            Dim strTarget As String = Path.Combine(strFolder, Guid.NewGuid().ToString("N") & "_" & Path.GetFileName(strFile))
            File.Copy(strFile, strTarget)
            If bolRemoveSource Then File.Delete(strFile)
            Return New Attachment(strTarget, strDisplayName)
        End Function

        ' Links to the file where it is.
        Public Function CreateShortcutAttachment(ByVal eMate As AttachmentMate, ByVal strFile As String, ByVal strDisplayName As String, ByVal bolRemoveSource As Boolean) As Attachment
            Return New Attachment(strFile, strDisplayName)
        End Function
    End Class
End Namespace

Namespace Act.Framework.Histories
    Public Enum SystemHistoryType
        ActivityCleared = 1
    End Enum

    Public Class HistoryType
        Friend m_ID As Integer
        Friend m_Name As String

        Friend m_ActivityTypeID As Integer = -1
        Friend m_ActivityTypeName As String

        Friend Sub New(ByVal iID As Integer, ByVal strName As String)
            m_ID = iID
            m_Name = strName
        End Sub

        Public Sub New(ByVal eType As SystemHistoryType)
            m_ID = eType
            m_Name = eType.ToString()
        End Sub

        Public ReadOnly Property HistoryTypeId() As Integer
            Get
                Return m_ID
            End Get
        End Property

        Public ReadOnly Property Name() As String
            Get
                Return m_Name
            End Get
        End Property

        ' The activity type it records, -1 for none.
        Public ReadOnly Property ActivityTypeID() As Integer
            Get
                Return m_ActivityTypeID
            End Get
        End Property

        Public ReadOnly Property ActivityTypeName() As String
            Get
                Return m_ActivityTypeName
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return m_Name
        End Function
    End Class

    Public Class History
        Inherits MutableEntity

        Friend Sub New(ByVal oFramework As ActFramework, ByVal r As DataRow)
            MyBase.New(oFramework, r)
        End Sub

        Public Property Regarding() As String
            Get
                Return CStr(Item("REGARDING"))
            End Get
            Set(ByVal value As String)
                SetItem("REGARDING", value)
            End Set
        End Property

        Public Property Details() As String
            Get
                Return CStr(Item("DETAILS"))
            End Get
            Set(ByVal value As String)
                SetItem("DETAILS", value)
            End Set
        End Property

        Public ReadOnly Property StartTime() As Date
            Get
                Return ActDatabase.DateValue(Row("STARTTIME"))
            End Get
        End Property

        Public ReadOnly Property HistoryTypeID() As Integer
            Get
                Return CInt(Row("HISTORYTYPEID"))
            End Get
        End Property

        Public ReadOnly Property ManageUserID() As Guid
            Get
                Return ActDatabase.GuidValue(Row("RECORDMANAGERID"))
            End Get
        End Property

        Public ReadOnly Property ManageUserName() As String
            Get
                Dim r As DataRow = Fm.Database().FindRow("User", ManageUserID)
                Return If(r Is Nothing, Nothing, CStr(r("NAME")))
            End Get
        End Property

        Public ReadOnly Property HistoryType() As HistoryType
            Get
                Return Fm.Histories.GetHistoryType(HistoryTypeID)
            End Get
        End Property
    End Class

    Public Class HistoryList
        Inherits List(Of History)
    End Class

    Public Class HistoryFieldDescriptor
        Inherits FieldDescriptor

        Friend Sub New(ByVal r As DataRow)
            MyBase.New("TBL_HISTORY", CStr(r("COLUMNNAME")), CStr(r("DISPLAYNAME")), CType(r("TYPE"), FieldDataType))
        End Sub
    End Class

    Public Class HistorySortCriteria
        Inherits Act.Shared.Collections.SortCriteria

        Public Sub New(ByVal oField As FieldDescriptor, ByVal eDirection As ComponentModel.ListSortDirection)
            MyBase.New(oField, eDirection)
        End Sub
    End Class

    Public Class HistoryManager
        Private Fm As ActFramework

        Friend Sub New(ByVal oFramework As ActFramework)
            Fm = oFramework
        End Sub

        Public Function GetHistoryTypes() As HistoryType()
            Dim lst As New List(Of HistoryType)
            For Each r As DataRow In Fm.Database().Table("HistoryType").Rows
                Dim t As New HistoryType(CInt(r("ID")), CStr(r("NAME")))
                t.m_ActivityTypeID = CInt(r("ACTIVITYTYPEID"))
                If t.m_ActivityTypeID <> -1 Then t.m_ActivityTypeName = Fm.Activities.GetActivityType(t.m_ActivityTypeID).Name
                lst.Add(t)
            Next
            Return lst.ToArray()
        End Function

        ' By name, id or SystemHistoryType.
        Public Function GetHistoryType(ByVal oType As Object) As HistoryType
            For Each t As HistoryType In GetHistoryTypes()
                If (TypeOf oType Is String AndAlso String.Equals(t.Name, CStr(oType), StringComparison.OrdinalIgnoreCase)) OrElse (Not TypeOf oType Is String AndAlso t.HistoryTypeId = CInt(oType)) Then Return t
            Next
            Throw New ArgumentException("No history type " & CStr(oType))
        End Function

        Public Function GetFieldDescriptor(ByVal strName As String) As HistoryFieldDescriptor
            Dim r As DataRow = FieldDescriptor.Find(Fm, "TBL_HISTORY", strName)
            If r Is Nothing Then Return Nothing
            Return New HistoryFieldDescriptor(r)
        End Function

        Public Function CreateHistory(ByVal oContacts As Object, ByVal oActivityId As Object, ByVal oType As HistoryType, ByVal bolPrivate As Boolean, ByVal dStart As Date, ByVal dEnd As Date, ByVal strRegarding As String, ByVal strDetails As String, ByVal oAttachment As Attachment, Optional ByVal gCreatorID As Guid = Nothing, Optional ByVal gManagerID As Guid = Nothing) As History
            Dim r As DataRow = MutableEntity.NewRow(Fm, "History")
            r("HISTORYTYPEID") = oType.HistoryTypeId
            r("ACTIVITYID") = ActDatabase.ToDbValue(oActivityId)
            r("ISPRIVATE") = bolPrivate
            r("STARTTIME") = dStart
            r("ENDTIME") = dEnd
            r("REGARDING") = strRegarding
            r("DETAILS") = strDetails
            If gCreatorID <> Guid.Empty Then r("CREATEUSERID") = gCreatorID Else r("CREATEUSERID") = Fm.CurrentUser.ID
            If gManagerID <> Guid.Empty Then r("RECORDMANAGERID") = gManagerID
            If oAttachment IsNot Nothing Then
                r("ATTACHMENT") = oAttachment.FilePath
                r("ATTACHMENTNAME") = oAttachment.DisplayName
            End If
            Dim h As New History(Fm, r)
            If oContacts IsNot Nothing Then Fm.Database().SetLinks("HistoryContact", "HISTORYID", h.ID, "CONTACTID", ActDatabase.AsList(oContacts).Cast(Of Contact).Select(Function(c) c.ID))
            h.Update()
            Return h
        End Function

        Public Function GetHistories(ByVal Sorts As IEnumerable, ByVal oContact As Contact, Optional ByVal Filters As IEnumerable = Nothing) As HistoryList
            Dim lst As New HistoryList
            Dim lstIDs As List(Of Guid) = Fm.Database().Links("HistoryContact", "CONTACTID", oContact.ID, "HISTORYID")
            For Each r As DataRow In Fm.Database().SelectRows("History", Filters, Sorts)
                If lstIDs.Contains(CType(r("ID"), Guid)) Then lst.Add(New History(Fm, r))
            Next
            Return lst
        End Function

        Public Sub DeleteHistory(ByVal h As History)
            Fm.Database().SetLinks("HistoryContact", "HISTORYID", h.ID, "CONTACTID", Nothing)
            h.Delete()
        End Sub
    End Class
End Namespace

Namespace Act.Framework.Notes
    Public Enum SystemNoteType
        General = 0
    End Enum

    Public Class NoteType
        Friend m_ID As Integer

        Public Sub New(ByVal eType As SystemNoteType)
            m_ID = eType
        End Sub
    End Class

    Public Class Note
        Inherits MutableEntity

        Friend Sub New(ByVal oFramework As ActFramework, ByVal r As DataRow)
            MyBase.New(oFramework, r)
        End Sub

        Public Property NoteText() As String
            Get
                Return CStr(Item("NOTETEXT"))
            End Get
            Set(ByVal value As String)
                SetItem("NOTETEXT", value)
            End Set
        End Property

        Public Property ManageUserID() As Guid
            Get
                Return ActDatabase.GuidValue(Row("RECORDMANAGERID"))
            End Get
            Set(ByVal value As Guid)
                Row("RECORDMANAGERID") = value
            End Set
        End Property

        Public ReadOnly Property DisplayDate() As Date
            Get
                Return ActDatabase.DateValue(Row("NOTEDATE"))
            End Get
        End Property
    End Class

    Public Class NoteList
        Inherits List(Of Note)
    End Class

    Public Class NoteManager
        Private Fm As ActFramework

        Friend Sub New(ByVal oFramework As ActFramework)
            Fm = oFramework
        End Sub

        ' For the contacts given, or for an opportunity's contacts.
        Public Function CreateNote(ByVal oType As NoteType, ByVal strText As String, ByVal dDate As Date, ByVal bolPrivate As Boolean, ByVal oRecords As Object, Optional ByVal gCreatorID As Guid = Nothing, Optional ByVal gManagerID As Guid = Nothing) As Note
            Dim r As DataRow = MutableEntity.NewRow(Fm, "Note")
            r("NOTETYPE") = oType.m_ID
            r("NOTETEXT") = strText
            r("NOTEDATE") = dDate
            r("ISPRIVATE") = bolPrivate
            r("CREATEUSERID") = If(gCreatorID = Guid.Empty, Fm.CurrentUser.ID, gCreatorID)
            If gManagerID <> Guid.Empty Then r("RECORDMANAGERID") = gManagerID
            Dim n As New Note(Fm, r)
            Dim lstIDs As IEnumerable(Of Guid)
            If TypeOf oRecords Is Opportunity Then
                lstIDs = Fm.Database().Links("OpportunityContact", "OPPORTUNITYID", CType(oRecords, Opportunity).ID, "CONTACTID")
            Else
                lstIDs = CType(oRecords, IEnumerable).Cast(Of Contact).Select(Function(c) c.ID)
            End If
            Fm.Database().SetLinks("NoteContact", "NOTEID", n.ID, "CONTACTID", lstIDs)
            n.Update()
            Return n
        End Function

        Public Function GetNotes(ByVal Sorts As IEnumerable, ByVal oContact As Contact) As NoteList
            Dim lst As New NoteList
            Dim lstIDs As List(Of Guid) = Fm.Database().Links("NoteContact", "CONTACTID", oContact.ID, "NOTEID")
            For Each r As DataRow In Fm.Database().SelectRows("Note", Nothing, Sorts)
                If lstIDs.Contains(CType(r("ID"), Guid)) Then lst.Add(New Note(Fm, r))
            Next
            Return lst
        End Function

        Public Sub DeleteNote(ByVal n As Note)
            Fm.Database().SetLinks("NoteContact", "NOTEID", n.ID, "CONTACTID", Nothing)
            n.Delete()
        End Sub
    End Class
End Namespace
