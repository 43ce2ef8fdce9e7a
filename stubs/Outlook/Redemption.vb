' Stand-in for the Redemption (RDO) library and for the Outlook host's message store; not the real
' product. Outlook and its store are a host program, so this is a plain replacement: one store of
' folders (directories) and items (one XML file each, named by EntryID) kept on disk under the
' folder that the environment variable TORVOLIO_OUTLOOK_STORE names, by default
' %APPDATA%\torvolio-Sync-2014\OutlookStore, so that every program and test sees the same store.
' A new store starts as a copy of the sample store (OutlookSample beside this DLL).
' There is no mail transport, no Exchange server and no Outlook window: logons open the local
' store for the profiles and mailboxes it serves (accounts.txt), Send saves, PickFolder answers
' without a dialog (TORVOLIO_OUTLOOK_PICKFOLDER, a folder path such as "Inbox\Sub", else the
' folder passed in, else the default folder that the caption names, such as Calendar, else the Inbox).

Namespace Redemption

    Public Enum rdoDefaultFolders
        olFolderDeletedItems = 3
        olFolderOutbox = 4
        olFolderSentMail = 5
        olFolderInbox = 6
        olFolderCalendar = 9
        olFolderContacts = 10
        olFolderJournal = 11
        olFolderNotes = 12
        olFolderTasks = 13
        olFolderDrafts = 16
    End Enum

    Public Enum rdoItemType
        olMailItem = 0
        olAppointmentItem = 1
        olContactItem = 2
        olTaskItem = 3
    End Enum

    Public Enum rdoSaveAsType
        olMSG = 3
    End Enum

    Public Enum rdoMeetingStatus
        olMeetingCanceled = 5
    End Enum

    Public Enum rdoUserPropertyType
        olText = 1
        olNumber = 3
        olDateTime = 5
        olYesNo = 6
        olDuration = 7
        olPercent = 12
        olCurrency = 14
        olFormula = 18
        olCombination = 19
    End Enum

    ''' <summary>The session: logs on to the one local store.</summary>
    <ComVisible(True), ProgId("pcrmx64v61.pcrmx64v61RDOSession")>
    Public Class RDOSession
        Private mProfile As String = ""
        Private mLoggedOn As Boolean
        Public Property ParentWindow As Object
        Public ReadOnly Property Credentials As New RDOCredentials
        Public ReadOnly Property ExchangeConnectionProperties As New RDOExchangeConnectionProperties

        ''' <summary>Opens the store for a profile or mailbox that it serves; a password, where one is passed, must be the account's (an account without one, as an Outlook profile without a protected data file, takes any).</summary>
        Public Sub Logon(Optional ByVal ProfileName As Object = Nothing, Optional ByVal Password As Object = Nothing, Optional ByVal ShowDialog As Object = Nothing, Optional ByVal NewSession As Object = Nothing, Optional ByVal ParentWindow As Object = Nothing, Optional ByVal NoMailIntegration As Object = Nothing)
            ' ShowDialog, NewSession, ParentWindow and NoMailIntegration are ignored. No profile
            ' dialog ever appears, whereas Redemption shows one when ShowDialog is True, and every
            ' session opens the same local store.
            Dim strProfile As String = If(ProfileName Is Nothing OrElse CStr(ProfileName) = "", LocalStore.DefaultProfile, CStr(ProfileName))
            LocalStore.Open()
            Dim strPassword As String = Nothing
            If Not LocalStore.Accounts().TryGetValue(strProfile, strPassword) Then Throw New COMException("Logon failed: the store serves no profile or mailbox " & strProfile & ".")
            If strPassword <> "" AndAlso Password IsNot Nothing AndAlso CStr(Password) <> "" AndAlso CStr(Password) <> strPassword Then Throw New COMException("Logon failed: wrong password for " & strProfile & ".")
            mProfile = strProfile
            mLoggedOn = True
        End Sub

        Public Sub LogonExchangeMailbox(ByVal User As String, ByVal ServerName As String)
            ' ServerName is ignored and no server is contacted, whereas Redemption opens the
            ' mailbox on that Exchange server. A user whose password was never added to
            ' Credentials passes Nothing, which Logon accepts even for an account that has a
            ' password.
            Logon(User, Credentials.PasswordOf(User))
        End Sub

        Public Sub LogonHostedExchangeMailbox(ByVal Mailbox As String, ByVal ServerName As String, ByVal Password As String)
            ' ServerName is ignored here as well, and the mailbox name must be an account listed
            ' in accounts.txt.
            Logon(Mailbox, Password)
        End Sub

        Public Sub Logoff()
            mLoggedOn = False
        End Sub

        Public ReadOnly Property LoggedOn As Boolean
            Get
                Return mLoggedOn
            End Get
        End Property

        Public ReadOnly Property ProfileName As String
            Get
                If Not mLoggedOn Then Throw New COMException("The session is not logged on.")
                Return mProfile
            End Get
        End Property

        ''' <summary>Sharing Outlook's session logs on to the profile that Outlook has open.</summary>
        Public Property MAPIOBJECT As Object
            Get
                ' Reading gives the profile name, not the IMAPISession object that Redemption
                ' returns. Setting logs on to the profile the value names, so the text Outlook
                ' from the Outlook NameSpace class's MAPIOBJECT opens the default profile.
                Return If(mLoggedOn, mProfile, Nothing)
            End Get
            Set(ByVal value As Object)
                Logon(value)
            End Set
        End Property

        Public ReadOnly Property Stores As RDOStores
            Get
                Check()
                Return New RDOStores
            End Get
        End Property

        Public Function GetDefaultFolder(ByVal FolderType As rdoDefaultFolders) As RDOFolder
            Check()
            Return LocalStore.DefaultFolder(FolderType)
        End Function

        Public Function GetFolderFromID(ByVal EntryIDFolder As String, Optional ByVal EntryIDStore As Object = Nothing, Optional ByVal Flags As Object = Nothing) As RDOFolder
            Check()
            ' EntryIDStore and Flags are ignored. The one store's folder tree is walked from the
            ' root, reading or creating each folder.xml on the way, until an EntryID matches
            ' without regard to case.
            Dim f As RDOFolder = LocalStore.FindFolder(LocalStore.Root, EntryIDFolder)
            If f Is Nothing Then Throw New COMException("Folder not found: " & EntryIDFolder)
            Return f
        End Function

        Public Function GetMessageFromID(ByVal EntryIDMessage As String, Optional ByVal EntryIDStore As Object = Nothing, Optional ByVal Flags As Object = Nothing) As RDOMail
            Check()
            Dim m As RDOMail = LocalStore.FindItem(EntryIDMessage)
            If m Is Nothing Then Throw New COMException("Message not found: " & EntryIDMessage)
            Return m
        End Function

        Public Function GetStoreFromID(ByVal EntryIDStore As String, Optional ByVal Flags As Object = Nothing) As RDOStore2
            Check()
            If EntryIDStore <> LocalStore.StoreID Then Throw New COMException("Store not found: " & EntryIDStore)
            Return New RDOStore2
        End Function

        Public Function PickFolder(Optional ByVal Folder As Object = Nothing, Optional ByVal Caption As Object = Nothing, Optional ByVal ParentWindow As Object = Nothing, Optional ByVal Flags As Object = Nothing, Optional ByVal Filter As Object = Nothing) As RDOFolder
            Check()
            Dim path As String = Environ("TORVOLIO_OUTLOOK_PICKFOLDER")
            If path <> "" Then Return LocalStore.FolderAt(path)
            ' ParentWindow, Flags and Filter have no effect on which folder is returned.
            If TypeOf Folder Is RDOFolder Then Return Folder
            Return LocalStore.DefaultFolderNamedIn(CStr(Caption))
        End Function

        Private Sub Check()
            If Not mLoggedOn Then Throw New COMException("The session is not logged on.")
        End Sub
    End Class

    <ComVisible(True), ProgId("RDODebug64.RDOSession")>
    Public Class RDODebug64Session
        Inherits RDOSession
    End Class

    <ComVisible(True), ProgId("RDODebug.RDOSession")>
    Public Class RDODebugSession
        Inherits RDOSession
    End Class

    ''' <summary>There is no server to sign in to: a mailbox logon takes the password added for its user name.</summary>
    Public Class RDOCredentials
        Private ReadOnly mPasswords As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

        Public Sub Add(ByVal TargetName As String, ByVal UserName As String, ByVal Password As String, Optional ByVal Persist As Object = Nothing)
            mPasswords(UserName) = Password
        End Sub

        Friend Function PasswordOf(ByVal UserName As String) As String
            Return If(mPasswords.ContainsKey(UserName), mPasswords(UserName), Nothing)
        End Function
    End Class

    Public Class RDOExchangeConnectionProperties
        Public Property Credentials_UserName As String = ""
        Public Property Credentials_Password As String = ""
        Public Property UseROH As Boolean
    End Class

    Public Class RDOStores
        Public Function GetDefaultFolder(ByVal FolderType As rdoDefaultFolders) As RDOFolder
            Return LocalStore.DefaultFolder(FolderType)
        End Function
    End Class

    Public Class RDOStore
        Public ReadOnly Property Name As String
            Get
                Return LocalStore.StoreName
            End Get
        End Property

        Public Function GetDefaultFolder(ByVal FolderType As rdoDefaultFolders) As RDOFolder
            Return LocalStore.DefaultFolder(FolderType)
        End Function
    End Class

    ''' <summary>The store's master category list, one name a line in categories.txt.</summary>
    Public Class RDOStore2
        Inherits RDOStore

        Public ReadOnly Property Categories As RDOCategories
            Get
                Return New RDOCategories
            End Get
        End Property
    End Class

    Public Class RDOCategories
        Implements IEnumerable
        Private ReadOnly mList As New List(Of RDOCategory)

        Friend Sub New()
            Dim f As String = Path.Combine(LocalStore.Dir, "categories.txt")
            If File.Exists(f) Then
                For Each s As String In File.ReadAllLines(f)
                    If s.Trim <> "" Then mList.Add(New RDOCategory With {.Name = s.Trim})
                Next
            End If
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return mList.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mList.GetEnumerator
        End Function
    End Class

    Public Class RDOCategory
        Public Property Name As String = ""
    End Class

    ''' <summary>A folder: a directory of the store, with its EntryID and kind in folder.xml.</summary>
    Public Class RDOFolder
        Friend DirPath As String
        Friend Kind As Integer

        Public ReadOnly Property EntryID As String
        Public ReadOnly Property StoreID As String = LocalStore.StoreID

        Friend Sub New(ByVal DirPath As String, ByVal EntryID As String, ByVal Kind As Integer)
            Me.DirPath = DirPath
            Me.EntryID = EntryID
            Me.Kind = Kind
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return If(DirPath = LocalStore.Dir, LocalStore.StoreName, IO.Path.GetFileName(DirPath))
            End Get
        End Property

        Public ReadOnly Property DefaultMessageClass As String
            Get
                Return LocalStore.MessageClassOf(Kind)
            End Get
        End Property

        Public ReadOnly Property Store As RDOStore
            Get
                Return New RDOStore2
            End Get
        End Property

        Public ReadOnly Property Parent As Object
            Get
                If DirPath = LocalStore.Dir Then Return New RDOStore2
                Return LocalStore.LoadFolder(IO.Path.GetDirectoryName(DirPath))
            End Get
        End Property

        Public ReadOnly Property Items As RDOItems
            Get
                Return New RDOItems(Me, LocalStore.LoadItems(Me))
            End Get
        End Property

        Public ReadOnly Property Folders As RDOFolders
            Get
                Return New RDOFolders(Me)
            End Get
        End Property

        ''' <summary>A MAPI property by tag: only the item count (PR_CONTENT_COUNT) is kept.</summary>
        Default Public ReadOnly Property Fields(ByVal PropTag As Object) As Object
            Get
                If IsNumeric(PropTag) AndAlso CLng(PropTag) = &H36020003L Then Return Directory.GetFiles(DirPath, "*.item").Length
                Return Nothing
            End Get
        End Property

        ''' <summary>No Exchange server: the local folder is its own synchronizer, already in step.</summary>
        Public ReadOnly Property ExchangeSynchronizer As RDOFolder
            Get
                Return Me
            End Get
        End Property

        Public Function SyncItems(Optional ByRef SyncData As Object = Nothing, Optional ByRef Flags As Object = Nothing) As Object
            Return Nothing
        End Function

        Public Sub Delete()
            Directory.Delete(DirPath, True)
        End Sub

        Public Sub EmptyFolder()
            For Each f As String In Directory.GetFiles(DirPath, "*.item")
                File.Delete(f)
            Next
            For Each d As String In Directory.GetDirectories(DirPath)
                Directory.Delete(d, True)
            Next
        End Sub
    End Class

    Public Class RDOFolder2
        Inherits RDOFolder

        Friend Sub New(ByVal DirPath As String, ByVal EntryID As String, ByVal Kind As Integer)
            MyBase.New(DirPath, EntryID, Kind)
        End Sub
    End Class

    Public Class RDOFolders
        Implements IEnumerable
        Private ReadOnly mParent As RDOFolder

        Friend Sub New(ByVal Parent As RDOFolder)
            mParent = Parent
        End Sub

        Private Function List() As List(Of RDOFolder)
            Return Directory.GetDirectories(mParent.DirPath).OrderBy(Function(d) d).Select(Function(d) LocalStore.LoadFolder(d)).ToList
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As RDOFolder
            Get
                If IsNumeric(Index) Then Return List()(CInt(Index) - 1)
                Return List.Find(Function(f) String.Equals(f.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
            End Get
        End Property

        Public Function Add(ByVal Name As String, Optional ByVal FolderType As Object = Nothing) As RDOFolder
            Dim d As String = Path.Combine(mParent.DirPath, Name)
            If Directory.Exists(d) Then Throw New COMException("A folder named " & Name & " already exists.")
            Return LocalStore.MakeFolder(d, If(FolderType Is Nothing, mParent.Kind, CInt(FolderType)))
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.GetEnumerator
        End Function
    End Class

    ''' <summary>The items of a folder, or those of them that a Restrict filter kept. Indexes start at 1.</summary>
    Public Class RDOItems
        Implements IEnumerable
        Private ReadOnly mFolder As RDOFolder
        Private ReadOnly mList As List(Of RDOMail)

        Friend Sub New(ByVal Folder As RDOFolder, ByVal List As List(Of RDOMail))
            mFolder = Folder
            mList = List
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return mList.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As Object
            Get
                Return mList(CInt(Index) - 1)
            End Get
        End Property

        Public Function Add(Optional ByVal Type As Object = Nothing) As RDOMail
            Dim cls As String = mFolder.DefaultMessageClass
            If TypeOf Type Is String Then
                If Trim(CStr(Type)) = "" Then Throw New COMException("A form needs a message class.")
                cls = CStr(Type)
            ElseIf Type IsNot Nothing Then
                cls = LocalStore.MessageClassOf(CInt(Type), True)
            End If
            Dim m As RDOMail = LocalStore.NewItem(cls)
            m.Folder = mFolder
            Return m
        End Function

        Public Function Restrict(ByVal Filter As String) As RDOItems
            Dim f As New Filter(Filter)
            Return New RDOItems(mFolder, mList.Where(Function(m) f.Matches(m)).ToList)
        End Function

        Public Function Find(ByVal Filter As String) As RDOMail
            Dim f As New Filter(Filter)
            Return mList.FirstOrDefault(Function(m) f.Matches(m))
        End Function

        Public ReadOnly Property MAPITable As MAPITable
            Get
                Return New MAPITable With {.Item = Me}
            End Get
        End Property

        Friend ReadOnly Property List As List(Of RDOMail)
            Get
                Return mList
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mList.GetEnumerator
        End Function
    End Class

    Public Class RDOAddressEntry
        Public Property Name As String = ""
        Public Property Address As String = ""

        Public ReadOnly Property SMTPAddress As String
            Get
                Return Address
            End Get
        End Property
    End Class

    Public Class RDORecipient
        Public Property Name As String = ""
        Public Property Address As String = ""
        Public Property Type As Integer = 1
        Friend Owner As RDORecipients

        Public ReadOnly Property AddressEntry As RDOAddressEntry
            Get
                Return New RDOAddressEntry With {.Name = Name, .Address = Address}
            End Get
        End Property

        Public Sub Delete()
            Owner.List.Remove(Me)
        End Sub
    End Class

    Public Class RDORecipients
        Implements IEnumerable
        Friend ReadOnly List As New List(Of RDORecipient)

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As RDORecipient
            Get
                Return List(CInt(Index) - 1)
            End Get
        End Property

        ''' <summary>A name that holds an @ is its own address.</summary>
        Public Function Add(ByVal Name As String) As RDORecipient
            Dim r As New RDORecipient With {.Name = Name, .Address = If(Name.Contains("@"), Name, ""), .Owner = Me}
            List.Add(r)
            Return r
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.GetEnumerator
        End Function
    End Class

    Public Class RDOUserProperty
        Public Property Name As String = ""
        Public Property Type As rdoUserPropertyType = rdoUserPropertyType.olText
        Public Property Value As Object = ""
    End Class

    Public Class RDOUserProperties
        Implements IEnumerable
        Friend ReadOnly List As New List(Of RDOUserProperty)

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As RDOUserProperty
            Get
                If IsNumeric(Index) Then Return List(CInt(Index) - 1)
                Return Find(CStr(Index))
            End Get
        End Property

        Public Function Find(ByVal Name As String, Optional ByVal Custom As Object = Nothing) As RDOUserProperty
            Return List.Find(Function(p) String.Equals(p.Name, Name, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>
        ''' AddToFolderFields and DisplayFormat are ignored, so the property exists only on the
        ''' item, with no field defined on the folder as Outlook does when AddToFolderFields is
        ''' True. A name already present returns that property and keeps its first Type.
        ''' </summary>
        Public Function Add(ByVal Name As String, Optional ByVal Type As rdoUserPropertyType = rdoUserPropertyType.olText, Optional ByVal AddToFolderFields As Object = Nothing, Optional ByVal DisplayFormat As Object = Nothing) As RDOUserProperty
            Dim p As RDOUserProperty = Find(Name)
            If p Is Nothing Then
                p = New RDOUserProperty With {.Name = Name, .Type = Type}
                List.Add(p)
            End If
            Return p
        End Function

        Public Sub Remove(ByVal Index As Integer)
            List.RemoveAt(Index - 1)
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.GetEnumerator
        End Function
    End Class

    Public Class RDOAttachment
        Public Property FileName As String = ""
        Friend Data As Byte()
    End Class

    Public Class RDOAttachments
        Implements IEnumerable
        Friend ReadOnly List As New List(Of RDOAttachment)

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As RDOAttachment
            Get
                Return List(CInt(Index) - 1)
            End Get
        End Property

        Public Function Add(ByVal Source As Object, Optional ByVal Type As Object = Nothing, Optional ByVal Position As Object = Nothing, Optional ByVal DisplayName As Object = Nothing) As RDOAttachment
            ' Source is read only as a file path, and Type, Position and DisplayName are ignored,
            ' whereas Redemption also attaches an item passed as Source and uses DisplayName. The
            ' file's bytes are read at once and kept in memory until the item is saved.
            Dim a As New RDOAttachment With {.FileName = IO.Path.GetFileName(CStr(Source)), .Data = File.ReadAllBytes(CStr(Source))}
            List.Add(a)
            Return a
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.GetEnumerator
        End Function
    End Class

    Public Class RDOLink
        Public Property EntryID As String = ""
    End Class

    Public Class RDOLinks
        Implements IEnumerable
        Friend ReadOnly List As New List(Of RDOLink)

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As RDOLink
            Get
                Return List(CInt(Index) - 1)
            End Get
        End Property

        ''' <summary>Links an item (or its EntryID) to this one.</summary>
        Public Function Add(ByVal Item As Object) As RDOLink
            Dim l As New RDOLink
            If TypeOf Item Is RDOMail Then
                l.EntryID = CType(Item, RDOMail).EntryID
            Else
                l.EntryID = CStr(Item)
            End If
            List.Add(l)
            Return l
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.GetEnumerator
        End Function
    End Class

    ''' <summary>
    ''' A message. Its public read-write properties of plain types are what is saved and what
    ''' filters and SQL read, by name.
    ''' </summary>
    Public Class RDOMail
        Friend Folder As RDOFolder
        Friend ChangeKey As String = ""
        Public Property EntryID As String = ""
        Public Property MessageClass As String = "IPM.Note"
        Public Property Subject As String = ""
        Public Property Body As String = ""
        Public Property HTMLBody As String = ""
        Public Property Categories As String = ""
        Public Property BillingInformation As String = ""
        Public Property Companies As String = ""
        Public Property Mileage As String = ""
        Public Property SenderName As String = ""
        Public Property SenderEmailAddress As String = ""
        Public Property SentOnBehalfOfName As String = ""
        Public Property SentOnBehalfOfEmailAddress As String = ""
        Public Property SentOn As Date = LocalStore.NoDate
        Public Property ReceivedTime As Date = LocalStore.NoDate
        Public Property CreationTime As Date = LocalStore.NoDate
        Public Property LastModificationTime As Date = LocalStore.NoDate
        Public Property Sensitivity As Integer
        Public Property Importance As Integer = 1
        Public Property NoAging As Boolean
        Public Property CC As String = ""
        Public Property BCC As String = ""
        Public Property ConversationTopic As String = ""
        Public Property ConversationIndex As String = ""
        Public Property ReceivedByName As String = ""
        Public Property ReceivedOnBehalfOfName As String = ""
        Public Property FlagRequest As String = ""
        Public Property FlagDueBy As Date = LocalStore.NoDate
        Public Property ExpiryTime As Date = LocalStore.NoDate
        Public Property DeferredDeliveryTime As Date = LocalStore.NoDate
        Public Property Sent As Boolean
        Public Property AutoForwarded As Boolean
        Public Property DeleteAfterSubmit As Boolean
        Public Property AlternateRecipientAllowed As Boolean = True
        Public Property ReminderPlaySound As Boolean
        Public Property ReminderOverrideDefault As Boolean
        Public Property ReadReceiptRequested As Boolean
        Public ReadOnly Property Recipients As New RDORecipients
        Public ReadOnly Property UserProperties As New RDOUserProperties
        Public ReadOnly Property Attachments As New RDOAttachments
        Public ReadOnly Property Links As New RDOLinks

        ''' <summary>The names of the To recipients, joined by "; ".</summary>
        Public Property [To] As String
            Get
                Return String.Join("; ", Recipients.List.Where(Function(r) r.Type = 1).Select(Function(r) r.Name).ToArray)
            End Get
            Set(ByVal value As String)
                Recipients.List.RemoveAll(Function(r) r.Type = 1)
                For Each s As String In Split(value, ";")
                    If s.Trim <> "" Then Recipients.Add(s.Trim)
                Next
            End Set
        End Property

        Public ReadOnly Property Sender As RDOAddressEntry
            Get
                Return New RDOAddressEntry With {.Name = SenderName, .Address = SenderEmailAddress}
            End Get
        End Property

        Public ReadOnly Property SentOnBehalfOf As RDOAddressEntry
            Get
                If SentOnBehalfOfEmailAddress = "" Then Return Sender
                Return New RDOAddressEntry With {.Name = SentOnBehalfOfName, .Address = SentOnBehalfOfEmailAddress}
            End Get
        End Property

        Public ReadOnly Property Parent As RDOFolder
            Get
                Return Folder
            End Get
        End Property

        ''' <summary>A MAPI property by tag: only the change key (PR_CHANGE_KEY) is kept.</summary>
        Public ReadOnly Property Fields(ByVal PropTag As Object) As Object
            Get
                If IsNumeric(PropTag) AndAlso CLng(PropTag) = &H65E20102L AndAlso ChangeKey <> "" Then
                    Return Enumerable.Range(0, ChangeKey.Length \ 2).Select(Function(i) Convert.ToByte(ChangeKey.Substring(i * 2, 2), 16)).ToArray
                End If
                Return Nothing
            End Get
        End Property

        ' Set by Delete: a deleted item can't be saved.
        Friend Deleted As Boolean

        Public Overridable Sub Save()
            If Deleted Then Throw New COMException("The item has been deleted.")
            LocalStore.SaveItem(Me)
        End Sub

        Public Overridable Sub Delete(Optional ByVal DeleteFlags As Object = Nothing)
            ' DeleteFlags is ignored: the item's file is always removed, never moved to Deleted
            ' Items as Redemption can be asked to do. An item never saved has no file, so only its
            ' Deleted mark changes.
            LocalStore.DeleteItem(Me)
            Deleted = True
        End Sub

        Public Function Move(ByVal DestFolder As RDOFolder) As RDOMail
            ' The item keeps its EntryID and the same object is returned, whereas a MAPI store
            ' usually gives a moved item a new EntryID, so an old ID still finds it here. The old
            ' file is removed before the new one is written, and the times are kept.
            LocalStore.DeleteItem(Me)
            Folder = DestFolder
            LocalStore.SaveItem(Me, False)
            Return Me
        End Function

        ''' <summary>Copies the message into a folder, or onto another message (its properties but the EntryID).</summary>
        Public Function CopyTo(ByVal DestFolder As Object) As RDOMail
            If TypeOf DestFolder Is RDOMail Then
                ' Onto a message, only the plain read-write properties declared by a type this
                ' item also is are set, EntryID aside. Recipients, attachments, user properties,
                ' links and any recurrence pattern are not copied, whereas Redemption's CopyTo
                ' copies the whole message.
                For Each p As System.Reflection.PropertyInfo In LocalStore.PlainProperties(DestFolder.GetType).Where(Function(q) q.Name <> "EntryID" AndAlso q.DeclaringType.IsInstanceOfType(Me))
                    p.SetValue(DestFolder, p.GetValue(Me, Nothing), Nothing)
                Next
                Return CType(DestFolder, RDOMail)
            End If
            Dim m As RDOMail = LocalStore.ReadItem(LocalStore.ItemFile(Me))
            m.EntryID = ""
            m.Folder = DestFolder
            LocalStore.SaveItem(m, False)
            Return m
        End Function

        ''' <summary>Writes the message to a file in this store's own item format.</summary>
        Public Sub SaveAs(ByVal Path As String, Optional ByVal Type As Object = Nothing)
            ' Type is ignored, so olMSG still gives this XML rather than the Outlook MSG file that
            ' Redemption writes.
            LocalStore.ToXml(Me).Save(Path)
        End Sub

        ''' <summary>No mail transport: sending saves the item.</summary>
        Public Sub Send()
            ' The item is saved in its own folder (Drafts when it has none), not passed through
            ' the Outbox to Sent Items as Outlook does, and DeleteAfterSubmit is not acted on. An
            ' item that already holds a SentOn keeps it.
            If SentOn = LocalStore.NoDate Then SentOn = LocalStore.Stamp()
            Sent = True
            Save()
        End Sub

        ''' <summary>Shows the item in a small window (there is no Outlook window).</summary>
        Public Sub Display(Optional ByVal Modal As Object = Nothing, Optional ByVal ParentWnd As Object = Nothing)
            ' Modal and ParentWnd are ignored: the window is always shown modeless and the call
            ' returns at once, whereas Display(True) in Redemption waits until the window closes.
            Dim f As New System.Windows.Forms.Form With {.Text = Subject, .Width = 600, .Height = 400}
            f.Controls.Add(New System.Windows.Forms.TextBox With {.Multiline = True, .ReadOnly = True, .Dock = System.Windows.Forms.DockStyle.Fill, .ScrollBars = System.Windows.Forms.ScrollBars.Both,
                .Text = "From: " & SenderName & " <" & SenderEmailAddress & ">" & vbCrLf & "To: " & [To] & vbCrLf & "Subject: " & Subject & vbCrLf & vbCrLf & Body})
            f.Show()
        End Sub
    End Class

    Public Interface IRDOContactItem
    End Interface

    Public Interface IRDOAppointmentItem
        Sub Delete(Optional ByVal DeleteFlags As Object = Nothing)
    End Interface

    Public Interface IRDOReportItem
    End Interface

    ''' <summary>A delivery report (bounced mail), message class REPORT.*.</summary>
    Public Class RDOReportItem
        Inherits RDOMail
        Implements IRDOReportItem
    End Class

    Public Class RDOContactItem
        Inherits RDOMail
        Implements IRDOContactItem
        ''' <summary>Made of the first, middle and last names; set, it is split into them.</summary>
        Public Property FullName As String
            Get
                Return String.Join(" ", New String() {FirstName, MiddleName, LastName}.Where(Function(n) n <> "").ToArray)
            End Get
            Set(ByVal value As String)
                ' The name is split on single spaces only. One word goes to LastName with
                ' FirstName and MiddleName emptied, and Ann Marie Lee gives Ann, Marie and Lee.
                ' Outlook's name parsing also knows titles and suffixes, which here land in the
                ' first, middle or last name.
                Dim parts As String() = Split(Trim(value), " ")
                FirstName = If(parts.Length > 1, parts(0), "")
                LastName = parts.Last
                MiddleName = String.Join(" ", parts.Skip(1).Take(Math.Max(parts.Length - 2, 0)).ToArray)
            End Set
        End Property
        Public Property FirstName As String = ""
        Public Property MiddleName As String = ""
        Public Property LastName As String = ""
        Public Property Title As String = ""
        Public Property Suffix As String = ""
        Public Property NickName As String = ""
        Public Property Initials As String = ""
        Public Property FileAs As String = ""
        Public Property CompanyName As String = ""
        Public Property Department As String = ""
        Public Property JobTitle As String = ""
        Public Property Profession As String = ""
        Public Property OfficeLocation As String = ""
        Public Property ManagerName As String = ""
        Public Property AssistantName As String = ""
        Public Property Spouse As String = ""
        Public Property Children As String = ""
        Public Property Hobby As String = ""
        Public Property Language As String = ""
        Public Property Account As String = ""
        Public Property CustomerID As String = ""
        Public Property GovernmentIDNumber As String = ""
        Public Property OrganizationalIDNumber As String = ""
        Public Property ReferredBy As String = ""
        Public Property ComputerNetworkName As String = ""
        Public Property User1 As String = ""
        Public Property User2 As String = ""
        Public Property User3 As String = ""
        Public Property User4 As String = ""
        Public Property Gender As Integer
        Public Property Journal As Boolean
        Public Property Birthday As Date = LocalStore.NoDate
        Public Property Anniversary As Date = LocalStore.NoDate
        Public Property Email1Address As String = ""
        Public Property Email1AddressType As String = ""
        Public Property Email1DisplayName As String = ""
        Public Property Email2Address As String = ""
        Public Property Email2AddressType As String = ""
        Public Property Email2DisplayName As String = ""
        Public Property Email3Address As String = ""
        Public Property Email3AddressType As String = ""
        Public Property Email3DisplayName As String = ""
        Public Property IMAddress As String = ""
        Public Property WebPage As String = ""
        Public Property BusinessHomePage As String = ""
        Public Property PersonalHomePage As String = ""
        Public Property FTPSite As String = ""
        Public Property InternetFreeBusyAddress As String = ""
        Public Property NetMeetingAlias As String = ""
        Public Property NetMeetingServer As String = ""
        Public Property BusinessTelephoneNumber As String = ""
        Public Property Business2TelephoneNumber As String = ""
        Public Property BusinessFaxNumber As String = ""
        Public Property HomeTelephoneNumber As String = ""
        Public Property Home2TelephoneNumber As String = ""
        Public Property HomeFaxNumber As String = ""
        Public Property MobileTelephoneNumber As String = ""
        Public Property PagerNumber As String = ""
        Public Property CarTelephoneNumber As String = ""
        Public Property CallbackTelephoneNumber As String = ""
        Public Property CompanyMainTelephoneNumber As String = ""
        Public Property AssistantTelephoneNumber As String = ""
        Public Property OtherTelephoneNumber As String = ""
        Public Property OtherFaxNumber As String = ""
        Public Property PrimaryTelephoneNumber As String = ""
        Public Property RadioTelephoneNumber As String = ""
        Public Property TelexNumber As String = ""
        Public Property TTYTDDTelephoneNumber As String = ""
        Public Property ISDNNumber As String = ""
        Public Property BusinessAddress As String = ""
        Public Property BusinessAddressStreet As String = ""
        Public Property BusinessAddressCity As String = ""
        Public Property BusinessAddressState As String = ""
        Public Property BusinessAddressPostalCode As String = ""
        Public Property BusinessAddressCountry As String = ""
        Public Property BusinessAddressPostOfficeBox As String = ""
        Public Property HomeAddress As String = ""
        Public Property HomeAddressStreet As String = ""
        Public Property HomeAddressCity As String = ""
        Public Property HomeAddressState As String = ""
        Public Property HomeAddressPostalCode As String = ""
        Public Property HomeAddressCountry As String = ""
        Public Property HomeAddressPostOfficeBox As String = ""
        Public Property OtherAddress As String = ""
        Public Property OtherAddressStreet As String = ""
        Public Property OtherAddressCity As String = ""
        Public Property OtherAddressState As String = ""
        Public Property OtherAddressPostalCode As String = ""
        Public Property OtherAddressCountry As String = ""
        Public Property OtherAddressPostOfficeBox As String = ""
        Public Property MailingAddress As String = ""
        Public Property MailingAddressStreet As String = ""
        Public Property MailingAddressCity As String = ""
        Public Property MailingAddressState As String = ""
        Public Property MailingAddressPostalCode As String = ""
        Public Property MailingAddressCountry As String = ""
        Public Property MailingAddressPostOfficeBox As String = ""

        Public Sub New()
            MessageClass = "IPM.Contact"
        End Sub
    End Class

    Public Class RDOAppointmentItem
        Inherits RDOMail
        Implements IRDOAppointmentItem
        Public Property Start As Date = LocalStore.NoDate
        Public Property [End] As Date = LocalStore.NoDate
        Public Property Location As String = ""
        Public Property MeetingStatus As Integer
        Public Property ReminderSet As Boolean
        Public Property IsRecurring As Boolean
        Friend Pattern As RDORecurrencePattern
        Friend Master As RDOAppointmentItem
        Friend OriginalDate As Date

        Public Sub New()
            MessageClass = "IPM.Appointment"
        End Sub

        ''' <summary>Makes the item recurring (as of its next Save) when it was not.</summary>
        Public Function GetRecurrencePattern() As RDORecurrencePattern
            ' A new pattern has RecurrenceType 0 (daily), Interval 1 and no end, anchored on
            ' Start's date and times. Outlook's default for an item that was not recurring is
            ' weekly on Start's weekday.
            If Pattern Is Nothing Then Pattern = New RDORecurrencePattern With {.PatternStartDate = Start.Date, .StartTime = Start, .EndTime = [End]}
            Pattern.Owner = Me
            IsRecurring = True
            Return Pattern
        End Function

        ''' <summary>An occurrence saves as an exception of its series; a series saves itself.</summary>
        Public Overrides Sub Save()
            If Master Is Nothing Then MyBase.Save() : Return
            If Deleted Then Throw New COMException("The item has been deleted.")
            Master.Pattern.SetException(OriginalDate, False, Me)
            Master.Save()
        End Sub

        Public Overrides Sub Delete(Optional ByVal DeleteFlags As Object = Nothing)
            If Master Is Nothing Then MyBase.Delete() : Return
            Master.Pattern.SetException(OriginalDate, True, Me)
            Master.Save()
            Deleted = True
        End Sub

        Private Sub IDelete(Optional ByVal DeleteFlags As Object = Nothing) Implements IRDOAppointmentItem.Delete
            Delete(DeleteFlags)
        End Sub
    End Class

    ''' <summary>A task; it takes the appointment's members too, so code written for either takes both.</summary>
    Public Class RDOTaskItem
        Inherits RDOAppointmentItem
        Public Property StartDate As Date = LocalStore.NoDate
        Public Property DueDate As Date = LocalStore.NoDate
        Public Property Complete As Boolean
        Public Property ReminderTime As Date = LocalStore.NoDate

        Public Sub New()
            MessageClass = "IPM.Task"
        End Sub
    End Class

    Public Class RDOException
        Public Property OriginalDate As Date
        Public Property Deleted As Boolean
        Public Property StartDateTime As Date
        Public Property EndDateTime As Date
        Public Property ModifiedSubject As String = ""
        Public Property ModifiedBody As String = ""
    End Class

    Public Class RDOExceptions
        Implements IEnumerable
        Friend ReadOnly List As New List(Of RDOException)

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As RDOException
            Get
                Return List(CInt(Index) - 1)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.GetEnumerator
        End Function
    End Class

    ''' <summary>
    ''' RecurrenceType: 0 daily, 1 weekly, 2 monthly, 3 month-nth, 5 yearly, 6 year-nth.
    ''' DayOfWeekMask: 1 Sunday, 2 Monday, 4 Tuesday ... 64 Saturday.
    ''' </summary>
    Public Class RDORecurrencePattern
        Friend Owner As RDOAppointmentItem
        Public Property RecurrenceType As Integer
        Public Property Interval As Integer = 1
        Public Property DayOfWeekMask As Integer
        Public Property DayOfMonth As Integer
        Public Property MonthOfYear As Integer
        Public Property Instance As Integer
        Public Property PatternStartDate As Date
        Public Property PatternEndDate As Date = LocalStore.NoDate
        Public Property NoEndDate As Boolean = True
        Public Property Occurrences As Integer
        Public Property StartTime As Date
        Public Property EndTime As Date
        Public ReadOnly Property Exceptions As New RDOExceptions

        ''' <summary>Whether the series has an occurrence on the day, exceptions aside.</summary>
        Friend Function OccursOn(ByVal Day As Date) As Boolean
            Dim first As Date = PatternStartDate.Date
            Day = Day.Date
            If Day < first OrElse (Not NoEndDate AndAlso PatternEndDate <> LocalStore.NoDate AndAlso Day > PatternEndDate.Date) Then Return False
            Dim n As Integer = Math.Max(Interval, 1)
            Dim months As Integer = (Day.Year - first.Year) * 12 + Day.Month - first.Month
            Dim nth As Integer = (Day.Day - 1) \ 7 + 1
            If Instance = 5 AndAlso Day.AddDays(7).Month <> Day.Month Then nth = 5
            Dim dayBit As Boolean = ((DayOfWeekMask >> Day.DayOfWeek) And 1) = 1
            Dim hit As Boolean
            Select Case RecurrenceType
                Case 0 : hit = (Day - first).Days Mod n = 0
                Case 1 : hit = ((Day - first).Days \ 7) Mod n = 0 AndAlso (dayBit OrElse (DayOfWeekMask = 0 AndAlso Day.DayOfWeek = first.DayOfWeek))
                ' A DayOfMonth past a month's end, such as 31 in April, gives that month no
                ' occurrence (the yearly case 5 alike), whereas Outlook falls back to the month's
                ' last day. DayOfMonth 0 takes the day of PatternStartDate.
                Case 2 : hit = months Mod n = 0 AndAlso Day.Day = If(DayOfMonth = 0, first.Day, DayOfMonth)
                Case 3 : hit = months Mod n = 0 AndAlso dayBit AndAlso nth >= Instance AndAlso (nth = Instance OrElse Instance = 5)
                Case 5 : hit = months Mod 12 = 0 AndAlso (months \ 12) Mod n = 0 AndAlso Day.Day = If(DayOfMonth = 0, first.Day, DayOfMonth)
                Case 6 : hit = Day.Month = If(MonthOfYear = 0, first.Month, MonthOfYear) AndAlso dayBit AndAlso (nth = Instance OrElse (Instance = 5 AndAlso nth = 5))
            End Select
            If hit AndAlso Occurrences > 0 AndAlso Not NoEndDate Then
                Dim count As Integer = 0
                Dim d As Date = first
                Do While d < Day
                    If OccursOn(d) Then count += 1
                    d = d.AddDays(1)
                Loop
                hit = count < Occurrences
            End If
            Return hit
        End Function

        ''' <summary>The occurrence on that day (the time of day is ignored), as an item of its own.</summary>
        Public Function GetOccurence(ByVal StartDate As Date) As RDOAppointmentItem
            Dim ex As RDOException = Exceptions.List.Find(Function(e) e.OriginalDate.Date = StartDate.Date)
            If ex IsNot Nothing AndAlso ex.Deleted Then Throw New COMException("The occurrence was deleted.")
            If ex Is Nothing AndAlso Not OccursOn(StartDate) Then Throw New COMException("There is no occurrence on " & StartDate.ToShortDateString)
            Dim o As New RDOAppointmentItem With {.Subject = Owner.Subject, .Body = Owner.Body, .Location = Owner.Location, .EntryID = Owner.EntryID,
                .BillingInformation = Owner.BillingInformation, .Categories = Owner.Categories, .Master = Owner, .OriginalDate = StartDate.Date,
                .Start = StartDate.Date + StartTime.TimeOfDay, .[End] = StartDate.Date + StartTime.TimeOfDay + (EndTime - StartTime), .IsRecurring = True}
            If ex IsNot Nothing Then
                o.Start = ex.StartDateTime : o.End = ex.EndDateTime
                If ex.ModifiedSubject <> "" Then o.Subject = ex.ModifiedSubject
                If ex.ModifiedBody <> "" Then o.Body = ex.ModifiedBody
            End If
            Return o
        End Function

        Friend Sub SetException(ByVal OriginalDate As Date, ByVal Deleted As Boolean, ByVal Occurrence As RDOAppointmentItem)
            Exceptions.List.RemoveAll(Function(e) e.OriginalDate.Date = OriginalDate.Date)
            Exceptions.List.Add(New RDOException With {.OriginalDate = OriginalDate.Date + StartTime.TimeOfDay, .Deleted = Deleted, .StartDateTime = Occurrence.Start, .EndDateTime = Occurrence.End,
                .ModifiedSubject = If(Occurrence.Subject = Owner.Subject, "", Occurrence.Subject), .ModifiedBody = If(Occurrence.Body = Owner.Body, "", Occurrence.Body)})
        End Sub
    End Class

    ''' <summary>Hex conversion of MAPI binary values.</summary>
    <ComVisible(True), ProgId("pcrmx64v61.pcrmx64v61MapiUtils")>
    Public Class MAPIUtils
        Public Function HrArrayToString(ByVal Value As Object) As String
            Return String.Concat(CType(Value, Byte()).Select(Function(b) b.ToString("X2")))
        End Function

        ''' <summary>
        ''' Does nothing here, whereas Redemption's Cleanup releases the MAPI state it holds.
        ''' </summary>
        Public Sub Cleanup()
        End Sub
    End Class

    ''' <summary>
    ''' Runs "Select col [as alias], ... from Folder [Where filter] [Order By col [ASC|DESC]]" over
    ''' the items set in Item, and hands the rows back as an ADODB recordset.
    ''' </summary>
    <ComVisible(True), ProgId("pcrmx64v61.pcrmx64v61MapiTable")>
    Public Class MAPITable
        Public Property Item As Object

        Public Function ExecSQL(ByVal SQL As String) As ADODB.Recordset
            Dim items As List(Of RDOMail) = If(TypeOf Item Is RDOFolder, CType(Item, RDOFolder).Items.List, CType(Item, RDOItems).List)
            Return Table.Run(SQL, items)
        End Function
    End Class

End Namespace
