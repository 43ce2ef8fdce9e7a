' Stand-in for the Outlook host's message store (see Redemption.vb): the folders and items on disk.
Imports System.Globalization
Imports System.Reflection
Imports System.Xml.Linq

Namespace Redemption

    Friend Module LocalStore
        ''' <summary>Outlook's "no date" value.</summary>
        Friend ReadOnly NoDate As Date = #1/1/4501#
        Friend Const DefaultProfile As String = "Outlook"
        Friend Const StoreName As String = "Personal Folders"
        Friend Const StoreID As String = "0000000050455253304E414C464F4C44"

        Private ReadOnly DefaultNames As New Dictionary(Of Integer, String) From {
            {3, "Deleted Items"}, {4, "Outbox"}, {5, "Sent Items"}, {6, "Inbox"}, {9, "Calendar"},
            {10, "Contacts"}, {11, "Journal"}, {12, "Notes"}, {13, "Tasks"}, {16, "Drafts"}}

        Friend ReadOnly Property Dir As String
            Get
                Dim d As String = Environ("TORVOLIO_OUTLOOK_STORE")
                If d = "" Then d = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "torvolio-Sync-2014", "OutlookStore")
                Return Path.GetFullPath(d)
            End Get
        End Property

        ''' <summary>A new store is a copy of the sample store; the default folders are always there.</summary>
        Friend Sub Open()
            If Not Directory.Exists(Dir) Then
                Dim sample As String = Path.Combine(Path.GetDirectoryName(GetType(LocalStore).Assembly.Location), "OutlookSample")
                If Directory.Exists(sample) Then FileIO.FileSystem.CopyDirectory(sample, Dir)
            End If
            For Each k As Integer In DefaultNames.Keys
                DefaultFolder(k)
            Next
        End Sub

        ''' <summary>The profiles and mailboxes the store serves, one a line in accounts.txt: the name, a tab, the password.</summary>
        Friend Function Accounts() As Dictionary(Of String, String)
            Dim dic As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            Dim f As String = Path.Combine(Dir, "accounts.txt")
            If File.Exists(f) Then
                For Each s As String In File.ReadAllLines(f).Where(Function(l) l.Contains(vbTab))
                    dic(s.Split(vbTab)(0).Trim) = s.Split(vbTab)(1).Trim
                Next
            End If
            Return dic
        End Function

        Friend ReadOnly Property Root As RDOFolder
            Get
                Return LoadFolder(Dir)
            End Get
        End Property

        Friend Function DefaultFolder(ByVal Kind As Integer) As RDOFolder
            Dim d As String = Path.Combine(Dir, DefaultNames(Kind))
            If Not Directory.Exists(d) Then Return MakeFolder(d, Kind)
            Return LoadFolder(d)
        End Function

        ''' <summary>The default folder whose name's first word the text holds ("Select the Sent Folder": Sent Items), else the Inbox.</summary>
        Friend Function DefaultFolderNamedIn(ByVal Text As String) As RDOFolder
            For Each p As KeyValuePair(Of Integer, String) In DefaultNames
                If InStr(Text, p.Value.Split(" "c)(0), CompareMethod.Text) > 0 Then Return DefaultFolder(p.Key)
            Next
            Return DefaultFolder(rdoDefaultFolders.olFolderInbox)
        End Function

        Friend Function FolderAt(ByVal RelativePath As String) As RDOFolder
            Dim d As String = Path.Combine(Dir, RelativePath.Replace("\", Path.DirectorySeparatorChar))
            If Not Directory.Exists(d) Then Throw New COMException("No folder " & RelativePath)
            Return LoadFolder(d)
        End Function

        Friend Function MakeFolder(ByVal DirPath As String, ByVal Kind As Integer) As RDOFolder
            Directory.CreateDirectory(DirPath)
            Dim id As String = NewID()
            Call <folder EntryID=<%= id %> Kind=<%= Kind %>/>.Save(Path.Combine(DirPath, "folder.xml"))
            Return New RDOFolder2(DirPath, id, Kind)
        End Function

        ''' <summary>A directory without folder.xml (made by hand) gets one, of its parent's kind.</summary>
        Friend Function LoadFolder(ByVal DirPath As String) As RDOFolder
            Dim f As String = Path.Combine(DirPath, "folder.xml")
            If Not File.Exists(f) Then
                Dim kind As Integer = DefaultNames.FirstOrDefault(Function(p) p.Value = Path.GetFileName(DirPath)).Key
                If kind = 0 AndAlso DirPath <> Dir Then kind = LoadFolder(Path.GetDirectoryName(DirPath)).Kind
                Return MakeFolder(DirPath, kind)
            End If
            Dim x As XElement = XElement.Load(f)
            Return New RDOFolder2(DirPath, x.@EntryID, CInt(x.@Kind))
        End Function

        Friend Function FindFolder(ByVal Folder As RDOFolder, ByVal EntryID As String) As RDOFolder
            If String.Equals(Folder.EntryID, EntryID, StringComparison.OrdinalIgnoreCase) Then Return Folder
            For Each d As String In Directory.GetDirectories(Folder.DirPath)
                Dim f As RDOFolder = FindFolder(LoadFolder(d), EntryID)
                If f IsNot Nothing Then Return f
            Next
            Return Nothing
        End Function

        Friend Function MessageClassOf(ByVal Kind As Integer, Optional ByVal IsItemType As Boolean = False) As String
            If IsItemType Then Kind = {5, 9, 10, 13, 11, 12}(Kind)
            Select Case Kind
                Case 9 : Return "IPM.Appointment"
                Case 10 : Return "IPM.Contact"
                Case 11 : Return "IPM.Activity"
                Case 12 : Return "IPM.StickyNote"
                Case 13 : Return "IPM.Task"
                Case Else : Return "IPM.Note"
            End Select
        End Function

        ''' <summary>
        ''' Only contacts, appointments, tasks and REPORT classes get a class of their own here.
        ''' Journal entries, notes and meeting items come back as plain RDOMail, whereas Redemption
        ''' has a class for each of them.
        ''' </summary>
        Friend Function NewItem(ByVal MessageClass As String) As RDOMail
            Dim m As RDOMail
            If MessageClass.StartsWith("IPM.Contact") Then
                m = New RDOContactItem
            ElseIf MessageClass.StartsWith("IPM.Appointment") Then
                m = New RDOAppointmentItem
            ElseIf MessageClass.StartsWith("IPM.Task") Then
                m = New RDOTaskItem
            ElseIf MessageClass.StartsWith("REPORT.") Then
                m = New RDOReportItem
            Else
                m = New RDOMail
            End If
            m.MessageClass = MessageClass
            Return m
        End Function

        ''' <summary>Now, to the second, as the item files keep it.</summary>
        Friend Function Stamp() As Date
            Dim n As Date = Now
            Return New Date(n.Ticks - n.Ticks Mod TimeSpan.TicksPerSecond)
        End Function

        ''' <summary>IDs sort in the order they were made.</summary>
        Private Function NewID() As String
            Return Now.Ticks.ToString("X16") & Guid.NewGuid.ToString("N").Substring(0, 16).ToUpper
        End Function

        Friend Function ItemFile(ByVal Item As RDOMail) As String
            Return Path.Combine(Item.Folder.DirPath, Item.EntryID & ".item")
        End Function

        Friend Function LoadItems(ByVal Folder As RDOFolder) As List(Of RDOMail)
            Dim list As New List(Of RDOMail)
            For Each f As String In Directory.GetFiles(Folder.DirPath, "*.item").OrderBy(Function(x) x)
                Dim m As RDOMail = ReadItem(f)
                m.Folder = Folder
                list.Add(m)
            Next
            Return list
        End Function

        Friend Function FindItem(ByVal EntryID As String) As RDOMail
            If EntryID = "" OrElse EntryID.IndexOfAny(Path.GetInvalidFileNameChars) >= 0 Then Return Nothing
            Dim f As String = Directory.GetFiles(Dir, EntryID & ".item", SearchOption.AllDirectories).FirstOrDefault
            If f Is Nothing Then Return Nothing
            Dim m As RDOMail = ReadItem(f)
            m.Folder = LoadFolder(Path.GetDirectoryName(f))
            Return m
        End Function

        ''' <summary>Saving stamps the times and a new change key; a moved or copied item keeps its times.</summary>
        Friend Sub SaveItem(ByVal Item As RDOMail, Optional ByVal Touch As Boolean = True)
            If Item.Folder Is Nothing Then Item.Folder = DefaultFolder(rdoDefaultFolders.olFolderDrafts)
            If Item.EntryID = "" Then Item.EntryID = NewID()
            If Item.CreationTime = NoDate Then Item.CreationTime = Stamp()
            If Touch OrElse Item.LastModificationTime = NoDate Then Item.LastModificationTime = Stamp()
            ' The change key is a fresh random 16-byte value on every save, so it changes with
            ' each save as MAPI's does. It lacks the GUID-plus-counter form of a real
            ' PR_CHANGE_KEY, so nothing can be read from its parts.
            Item.ChangeKey = Guid.NewGuid.ToString("N").ToUpper
            ToXml(Item).Save(ItemFile(Item))
        End Sub

        Friend Sub DeleteItem(ByVal Item As RDOMail)
            If Item.EntryID <> "" AndAlso File.Exists(ItemFile(Item)) Then File.Delete(ItemFile(Item))
        End Sub

        Friend Function ToXml(ByVal Item As RDOMail) As XElement
            Dim x As XElement = <item Class=<%= Item.MessageClass %> ChangeKey=<%= Item.ChangeKey %>/>
            PutProperties(x, Item)
            For Each r As RDORecipient In Item.Recipients.List
                x.Add(PutProperties(<Recipient/>, r))
            Next
            For Each p As RDOUserProperty In Item.UserProperties.List
                x.Add(<UserProperty Name=<%= p.Name %> Type=<%= CInt(p.Type) %>><%= Text(p.Value) %></UserProperty>)
            Next
            For Each a As RDOAttachment In Item.Attachments.List
                x.Add(<Attachment FileName=<%= a.FileName %>><%= Convert.ToBase64String(a.Data) %></Attachment>)
            Next
            For Each l As RDOLink In Item.Links.List
                x.Add(PutProperties(<Link/>, l))
            Next
            Dim appt As RDOAppointmentItem = TryCast(Item, RDOAppointmentItem)
            If appt IsNot Nothing AndAlso appt.Pattern IsNot Nothing Then
                Dim r As XElement = PutProperties(<Recurrence/>, appt.Pattern)
                For Each e As RDOException In appt.Pattern.Exceptions.List
                    r.Add(PutProperties(<Exception/>, e))
                Next
                x.Add(r)
            End If
            Return x
        End Function

        Friend Function ReadItem(ByVal FileName As String) As RDOMail
            Dim x As XElement = XElement.Load(FileName)
            Dim m As RDOMail = NewItem(x.@Class)
            GetProperties(x, m)
            m.ChangeKey = x.@ChangeKey
            For Each e As XElement In x.<Recipient>
                m.Recipients.List.Add(GetProperties(e, New RDORecipient With {.Owner = m.Recipients}))
            Next
            For Each e As XElement In x.<UserProperty>
                Dim p As New RDOUserProperty With {.Name = e.@Name, .Type = CType(CInt(e.@Type), rdoUserPropertyType)}
                p.Value = Value(e.Value, If(p.Type = rdoUserPropertyType.olDateTime, GetType(Date), If(p.Type = rdoUserPropertyType.olYesNo, GetType(Boolean),
                    If(p.Type = rdoUserPropertyType.olText OrElse p.Type = rdoUserPropertyType.olCombination OrElse p.Type = rdoUserPropertyType.olFormula, GetType(String), GetType(Double)))))
                m.UserProperties.List.Add(p)
            Next
            For Each e As XElement In x.<Attachment>
                m.Attachments.List.Add(New RDOAttachment With {.FileName = e.@FileName, .Data = Convert.FromBase64String(e.Value)})
            Next
            For Each e As XElement In x.<Link>
                m.Links.List.Add(GetProperties(e, New RDOLink))
            Next
            For Each e As XElement In x.<Recurrence>
                Dim appt As RDOAppointmentItem = CType(m, RDOAppointmentItem)
                appt.Pattern = GetProperties(e, New RDORecurrencePattern With {.Owner = appt})
                For Each ex As XElement In e.<Exception>
                    appt.Pattern.Exceptions.List.Add(GetProperties(ex, New RDOException))
                Next
            Next
            Return m
        End Function

        ''' <summary>The public read-write properties of plain types, by name.</summary>
        Friend Function PlainProperties(ByVal T As Type) As IEnumerable(Of PropertyInfo)
            Return T.GetProperties.Where(Function(p) p.CanRead AndAlso p.CanWrite AndAlso p.GetIndexParameters.Length = 0 AndAlso
                (p.PropertyType Is GetType(String) OrElse p.PropertyType Is GetType(Date) OrElse p.PropertyType Is GetType(Integer) OrElse p.PropertyType Is GetType(Boolean)))
        End Function

        ''' <summary>Those that are kept: To and FullName are made of others.</summary>
        Private Function StoredProperties(ByVal T As Type) As IEnumerable(Of PropertyInfo)
            Return PlainProperties(T).Where(Function(p) p.Name <> "To" AndAlso p.Name <> "FullName")
        End Function

        ''' <summary>Writes the values that differ from a new object's, one element each.</summary>
        Private Function PutProperties(ByVal X As XElement, ByVal O As Object) As XElement
            Dim blank As Object = Activator.CreateInstance(O.GetType, True)
            For Each p As PropertyInfo In StoredProperties(O.GetType)
                If Not Equals(p.GetValue(O, Nothing), p.GetValue(blank, Nothing)) Then X.Add(New XElement(p.Name, Text(p.GetValue(O, Nothing))))
            Next
            Return X
        End Function

        Private Function GetProperties(Of T)(ByVal X As XElement, ByVal O As T) As T
            For Each p As PropertyInfo In StoredProperties(O.GetType)
                Dim e As XElement = X.Element(p.Name)
                If e IsNot Nothing Then p.SetValue(O, Value(e.Value, p.PropertyType), Nothing)
            Next
            Return O
        End Function

        Friend Function Text(ByVal V As Object) As String
            If TypeOf V Is Date Then Return CDate(V).ToString("yyyy-MM-ddTHH:mm:ss")
            Return Convert.ToString(V, CultureInfo.InvariantCulture)
        End Function

        Friend Function Value(ByVal S As String, ByVal T As Type) As Object
            Return Convert.ChangeType(S, T, CultureInfo.InvariantCulture)
        End Function
    End Module

End Namespace
