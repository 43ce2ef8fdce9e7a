' Shows which Act! contacts a chosen user's stored conversion settings would select, before any
' transfer happens. Clicking a user in ListUsers takes the user ID from the item's Tag and calls
' List_Selected_Contacts_For_User. That method reads the user's row from the Users table, logs
' into the Act database named on frmMainInterface, and picks a contact list by conversion type.
' List_Contact_List then filters that list by record manager and private flag and fills
' ListContacts. bolListingContacts and bolStopListingContacts are shared with the Cancel button,
' which stops a listing in progress through periodic DoEvents calls. The listed items' Tags can
' also be exported to a file.
Option Strict Off
Option Explicit On
Imports Act.Framework
Imports Act.Framework.Contacts
Imports Act.Shared

Friend Class frmSelectContacts
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Single default instance handed out by DefInstance; it is recreated whenever it is Nothing or
    ''' has been disposed.
    ''' </summary>
    Private Shared m_vb6FormDefInstance As frmSelectContacts
    ''' <summary>
    ''' True only while DefInstance is constructing a form, so that the constructor registers that
    ''' new form as the default instance.
    ''' </summary>
    Private Shared m_InitializingDefInstance As Boolean
    ''' <summary>
    ''' True while List_Contact_List is filling the list; CancelConvert_Click reads it to decide
    ''' between stopping the listing and closing the form.
    ''' </summary>
    Private bolListingContacts As Boolean
    ''' <summary>
    ''' Set by the Cancel button during a listing and checked once per record; both flags are reset
    ''' when the listing ends or fails.
    ''' </summary>
    Private bolStopListingContacts As Boolean
    ''' <summary>
    ''' Act item ID of the selected user, copied from txtUserSelectedID at the start of each
    ''' listing.
    ''' </summary>
    Private MyRecordContactID As String
    Private bolIncludePrivateContacts As Boolean 'ON will include private records in transfer...
    Private bolIncludePrivateActivites As Boolean 'ON will include private Activities in transfer...
    ''' <summary>
    ''' Compared against Current_User.Text, not against the Act login name.
    ''' </summary>
    Private bolMatchRecordManager As Boolean 'ON will only transfer contacts that match record manager...
    Private bolGroupSyncActivitiesContacts As Boolean 'ON will only allow a group to include any calendar items for contact group subgroups.

    ''' <summary>
    ''' Set from ActivitiesDateFilterOption. Option 0 gives d_ACT_BeginDate, option 1 gives the
    ''' stored date, and option 2 moves the current date back by the stored number of months. If the
    ''' stored value is invalid, the previous value is kept.
    ''' </summary>
    Private dActivitiesFilterDate As Date 'date of first activity to pay attention to

	''' <summary>
	''' Guards ListUsers_Click so that a second click is ignored while a user's list is still being
	''' retrieved.
	''' </summary>
	Private bolRetrievingList As Boolean
    ''' <summary>
    ''' Highlighted row in ListUsers. Its Text is the login name passed to Act and the value
    ''' compared with each contact's record manager.
    ''' </summary>
    Public Current_User As System.Windows.Forms.ListViewItem

    ''' <summary>
    ''' Constructor registers this form as the default instance when DefInstance is creating it, or
    ''' when the form's type is the application's entry-point type.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        If m_vb6FormDefInstance Is Nothing Then
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                Try
                    'For the start-up form, the first instance created is the default instance.
                    If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                        m_vb6FormDefInstance = Me
                    End If
                Catch
                End Try
            End If
        End If
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Lazily creates the default form. The initializing flag is raised around New so that the
    ''' constructor stores the new form itself.
    ''' </summary>
    Public Shared Property DefInstance() As frmSelectContacts
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmSelectContacts()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmSelectContacts)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    ''' <summary>
    ''' Loads user strID's settings and logs into Act. It then lists the contacts those settings
    ''' select. Every runtime error ends in a message box and falls through to L1.
    ''' </summary>
    Public Sub List_Selected_Contacts_For_User(ByVal strID As String)
        Dim ADO_Recordset As New ADODB.Recordset
        Dim strName As String = ""

        On Error GoTo errHandler

        Open_Records("Users", ADODB.CursorLocationEnum.adUseServer, "Display User Information 1", ADO_Recordset)
        ' Rewinds to the first row so Find searches the whole table. If no row matches, EOF is
        ' True and the method only clears the status text.
        If ADO_Recordset.BOF = False Then ADO_Recordset.MoveFirst()
        ADO_Recordset.Find("ID = " & strID)
		If ADO_Recordset.EOF = False Then
            txtUserSelectedID.Text = Check_For_DBNull_String_No_Value(ADO_Recordset.Fields("ACT_Item_ID"))
            Dim aclist As ContactList
            Dim strDatabase As String
            StatusBar1.Panels.Item(1).Text = "Opening Act Database ..."

            ' The database path comes from the main form. Its existence is checked before any Act
            ' login is attempted.
            strDatabase = frmMainInterface.txtDatabase.Text

            If My.Computer.FileSystem.FileExists(strDatabase) = False Then
                MsgBox("Database " & strDatabase & "does not exist. Cannot list contacts for user: " & ADO_Recordset.Fields("UserName").Value)
                Close_Records(ADO_Recordset)
                Exit Sub
            End If

            Dim bolSetConvertALLContacts As Boolean
            Dim bolProcessGroup As Boolean
            Dim bolIncludePrivateForUser As Boolean
            Dim dUserActivitiesFilterDate As Date
            Dim strPrivateHeader As String
            Dim strRecordMangerHeader As String
            Dim strGroupNameForUser As String
            Dim strGroupName As String
            Dim strUsername As String
            Dim strPassword As String
            Dim udtLogin As GlobalVariables.Login_Record
            Dim bolIncludeAllCalendarforContactGroup As Boolean

            bolIncludePrivateContacts = ADO_Recordset.Fields("Convert_Private_Contacts").Value
            bolIncludePrivateActivites = ADO_Recordset.Fields("Include_Private_Activities").Value
            ' Fills the form-level date. Unlike the local copy below, an invalid date or month
            ' count here leaves the earlier value unchanged.
            Select Case ADO_Recordset.Fields("ActivitiesDateFilterOption").Value
                Case ActivitiesFilterSetting.DoNot_Use_Date_Filter
                    dActivitiesFilterDate = d_ACT_BeginDate
                Case 1
                    If IsDate(ADO_Recordset.Fields("ActivitiesDateFilter").Value) Then
                        dActivitiesFilterDate = ADO_Recordset.Fields("ActivitiesDateFilter").Value
                    End If
                Case 2
                    If IsNumeric(ADO_Recordset.Fields("ActivitiesDateFilterMonthsBefore").Value) Then
                        ' Worked example: a month count of 3 gives the current date and time moved
                        ' back three months.
                        dActivitiesFilterDate = DateAdd(DateInterval.Month, -ADO_Recordset.Fields("ActivitiesDateFilterMonthsBefore").Value, Date.Now)
                    End If
                Case Else
                    dActivitiesFilterDate = d_ACT_BeginDate
            End Select

            bolMatchRecordManager = ADO_Recordset.Fields("Match_Record_Manager_Field").Value
            bolGroupSyncActivitiesContacts = ADO_Recordset.Fields("Conversion_Group_Add_Any_Calendar_Contacts").Value
			strUsername = Check_For_DBNull_String_No_Value(ADO_Recordset.Fields("UsernameLogin"))
            strPassword = Check_For_DBNull_String_No_Value(ADO_Recordset.Fields("Password"))
            ' Only a non-empty stored password is decrypted; an empty one is passed to the login
            ' as is.
            If Len(strPassword) > 0 Then
                strPassword = MyEncryptor.DecryptData(strPassword)
            End If
            ' Logs in as the selected user. If the login reports changed credentials, they are
            ' written back encrypted before the recordset is closed below.
            udtLogin = ACT_Login_With_Username_And_Password((ListUsers.SelectedItems(0).Text), strUsername, strPassword, strDatabase, True)
            If udtLogin.bolLoginSuccess = False Then
                MsgBox("Failed to login to the Act! Database:" & strDatabase)
                Close_Records(ADO_Recordset)
                ListContacts.Items.Clear()
                StatusBar1.Panels.Item(0).Text = "Total Contacts: 0"
            Else
                If udtLogin.bolLoginPasswordChanged = True Then
                    ADO_Recordset.Fields("UsernameLogin").Value = udtLogin.strUsername
                    ADO_Recordset.Fields("Password").Value = MyEncryptor.EncryptData(udtLogin.strPassword)
                    ADO_Recordset.Update()
                End If

                ' Resetting to -1 first makes the next assignment a real change even when the
                ' stored type equals the current selection. The stored Conversion_Type must be a
                ' valid index into the items copied in Load.
                ComboConversionType.SelectedIndex = -1
                ComboConversionType.SelectedIndex = ADO_Recordset.Fields("Conversion_Type").Value

                If ADO_Recordset.Fields("Convert_Private_Contacts").Value = False Then
                    strPrivateHeader = "Include Private Records: False"
                    bolIncludePrivateForUser = False
                Else
                    strPrivateHeader = "Include Private Records: True"
                    bolIncludePrivateForUser = True
                End If
                If ADO_Recordset.Fields("Match_Record_Manager_Field").Value = False Then
                    strRecordMangerHeader = "Match Record Manager: False"
                Else
                    strRecordMangerHeader = "Match Record Manager: True"
                End If
                strGroupNameForUser = Check_For_DBNull_String_With_Value(ADO_Recordset.Fields("Conversion_Group_ID").Value)
                ' Local copy of the date filter. Invalid stored values fall back to
                ' d_ACT_BeginDate, and an option outside 0 to 2 leaves the date's default value.
                Select Case ADO_Recordset.Fields("ActivitiesDateFilterOption").Value
                    Case ActivitiesFilterSetting.DoNot_Use_Date_Filter
                        dUserActivitiesFilterDate = d_ACT_BeginDate
                    Case 1
                        If IsDate(ADO_Recordset.Fields("ActivitiesDateFilter").Value) Then
                            dUserActivitiesFilterDate = ADO_Recordset.Fields("ActivitiesDateFilter").Value
                        Else
                            dUserActivitiesFilterDate = d_ACT_BeginDate
                        End If
                    Case 2
                        If IsNumeric(ADO_Recordset.Fields("ActivitiesDateFilterMonthsBefore").Value) Then
                            dUserActivitiesFilterDate = DateAdd(DateInterval.Month, -ADO_Recordset.Fields("ActivitiesDateFilterMonthsBefore").Value, Now)
                        Else
                            dUserActivitiesFilterDate = d_ACT_BeginDate
                        End If
                End Select

                bolIncludeAllCalendarforContactGroup = Check_For_DBNull_String_With_Value(ADO_Recordset.Fields("Conversion_Group_Subgroups").Value)
                strGroupName = Check_For_DBNull_String_With_Value(ADO_Recordset.Fields("Conversion_Group_Name").Value)
                bolProcessGroup = ADO_Recordset.Fields("Conversion_Group_All_Calendar_Items").Value
                bolIncludePrivateForUser = ADO_Recordset.Fields("Convert_Private_Contacts").Value
                ' Every field this method needs is read before this point, because the recordset
                ' is closed here.
                Close_Records(ADO_Recordset)
                ListContacts.Items.Clear()

                ' Chooses the source list: all contacts, the IDs held in
                ' GlobalVariables.Group_Contacts, or the members of the user's conversion group.
                ' Other types only show a notice.
                Select Case ComboConversionType.SelectedIndex
                    Case ContactFilterType.ConvertAllContacts 'ALL Contacts, private yes or no, match record manager or not..
                        txtSelectionCriteria.Text = "Convert All" & vbNewLine & strPrivateHeader & vbNewLine & strRecordMangerHeader
                        aclist = ACTFM.Contacts.GetContacts(Nothing)
                        List_Contact_List(aclist)
                    Case ContactFilterType.ConvertCalendarOnly 'ONLY Contacts that have a calendar item entry
                        bolSetConvertALLContacts = True
                        txtSelectionCriteria.Text = "Convert Calendar Only Contacts." & vbNewLine & strPrivateHeader & vbNewLine & strRecordMangerHeader
                        aclist = ACTFM.Contacts.GetContactsByID(Nothing, GlobalVariables.Group_Contacts)
                        List_Contact_List(aclist)
                    Case ContactFilterType.ConvertGroupsOnly 'GROUP IDs ...
                        ' A group conversion needs a stored group ID. Without one the method exits
                        ' at once, and the status text is left as it is.
                        If Len(strGroupNameForUser) = 0 Then
                            MsgBox("Please set the group name for the user: " & strUsername)
                            txtSelectionCriteria.Text = "Group name not set for group conversion."
                            ListContacts.Items.Clear()
                            Exit Sub
                        End If
                        txtSelectionCriteria.Text = "Convert Group: " & strGroupName & vbNewLine & strPrivateHeader & vbNewLine & strRecordMangerHeader
                        ListContacts.Items.Clear()
                        Dim args(1) As System.Guid
                        ' New Guid throws if the stored group ID is not in GUID format; errHandler
                        ' then reports the error.
                        args(0) = New System.Guid(strGroupNameForUser)
                        Dim actGroups As Groups.GroupList
                        Dim actGroup As Groups.Group = Nothing
                        actGroups = ACTFM.Groups.GetGroupsByID(Nothing, args)
                        If actGroups.Count > 0 Then
                            actGroup = actGroups(0)
                        End If
                        aclist = actGroup.GetContacts(Nothing)
                        List_Contact_List(aclist)
                    Case Else
                        txtSelectionCriteria.Text = "This filtering selection is not supported for viewing."
                        ListContacts.Items.Clear()
                End Select
            End If
        End If

' Common exit for both the normal path and the error path; clears the progress panel.
L1:
        StatusBar1.Panels.Item(1).Text = ""

        Exit Sub
errHandler:
        MsgBox("Error on List Selected Contacts for User. Error: " & Err.Description)
        ' Resume L1 clears the error state and skips the rest of the method.
        Resume L1
    End Sub

    ''' <summary>
    ''' Fills ListContacts from ACT_Contact_List, skipping contacts that fail the record-manager or
    ''' private filters. It counts skipped ones in lngCountLimit, and while it runs the Cancel
    ''' button acts as Stop.
    ''' </summary>
    Private Sub List_Contact_List(ByRef ACT_Contact_List As ContactList)

		Dim strErrorMsg As String
		Dim I As Integer
		Dim lngCountLimit As Integer
		Dim lngCounter As Integer
		Dim itmX As System.Windows.Forms.ListViewItem
        Dim ACT_Contact_Temp As Contact
        Dim strCurrentUser As String
        Dim c_MRMContact As ContactFieldDescriptor

        On Error GoTo ErrorHandler

        bolListingContacts = True
        bolStopListingContacts = False
        CancelConvert.Text = "Stop"

        MyRecordContactID = txtUserSelectedID.Text
        strCurrentUser = Me.Current_User.Text
        ' Both field descriptors are looked up once here and reused for every contact in the loop.
        c_MRMContact = ACTFM.Contacts.GetContactFieldDescriptor("TBL_CONTACT.MANAGERUSERNAME", True)

        Dim lngTotalCount As Integer
        Dim CFD_Is_Private As ContactFieldDescriptor

        StatusBar1.Panels.Item(0).Text = "Retrieving Contact List for Selection"

        lngCountLimit = 0
        CFD_Is_Private = ACTFM.Contacts.GetContactFieldDescriptor("TBL_CONTACT.ISPRIVATE", True)

		If ACT_Contact_List.Count > 0 Then
            lngTotalCount = ACT_Contact_List.Count
            lngCounter = 1
            ListContacts.Items.Clear()
            For I = 0 To ACT_Contact_List.Count - 1
                ' An item that cannot be read is skipped silently. It still advances lngCounter
                ' but is not counted as filtered.
                On Error Resume Next
                ACT_Contact_Temp = ACT_Contact_List.Item(I)
                If Err.Number <> 0 Then
                    Err.Clear()
                Else
                    On Error GoTo ErrorHandler

                    ' With matching on, any contact whose record manager differs from the selected
                    ' user's text is dropped and counted.
                    If bolMatchRecordManager = True Then
                        If c_MRMContact.GetValue(ACT_Contact_Temp) <> strCurrentUser Then
                            lngCountLimit = lngCountLimit + 1
                            GoTo DontProcessThisRecord
                        End If
                    End If
                    If bolIncludePrivateContacts = False Then
                        ' When private contacts are excluded, a missing private flag counts as
                        ' private, so such contacts are dropped too.
                        If CFD_Is_Private.GetValue(ACT_Contact_Temp) Is Nothing Then
                            lngCountLimit = lngCountLimit + 1
                            GoTo DontProcessThisRecord
                        ElseIf CFD_Is_Private.GetValue(ACT_Contact_Temp) = True Then
                            lngCountLimit = lngCountLimit + 1
                            GoTo DontProcessThisRecord
                        End If
                    End If

                    ' Progress is refreshed every 100 records. For example, with 1500 contacts,
                    ' record 200 shows "200 of 1500". DoEvents also lets a Stop click be
                    ' processed.
                    If (lngCounter Mod 100) = 0 Then
                        StatusBar1.Panels.Item(1).Text = lngCounter & " of " & lngTotalCount
                        System.Windows.Forms.Application.DoEvents()
                    End If

                    itmX = ListContacts.Items.Add(ACT_Contact_Temp.FirstName)
                    itmX.SubItems.Add(ACT_Contact_Temp.LastName)
                    itmX.SubItems.Add(ACT_Contact_Temp.Company)
                    ' Tag layout: a row index padded to five digits and the contact ID, each
                    ' wrapped in "-:::-". For example, I = 7 gives "-:::-00007-:::-" followed by
                    ' the ID and "-:::-".
                    itmX.Tag = "-:::-" & Format(I, "00000") & "-:::-" & ACT_Contact_Temp.ID.ToString & "-:::-"
                End If
' Both listed and filtered records reach this point, so a Stop request is honoured after every
' record.
DontProcessThisRecord:
                lngCounter = lngCounter + 1
                If bolStopListingContacts = True Then
                    MsgBox("Listing of contacts has been stopped!")
                    GoTo DoneWithListing
                End If
            Next I
        End If
' Restores the idle state so the Cancel button closes the form again.
DoneWithListing:
        bolListingContacts = False
        bolStopListingContacts = False
        CancelConvert.Text = "Close"

        StatusBar1.Panels.Item(0).Text = "Total Contacts: " & ListContacts.Items.Count

        ' For example, 300 contacts dropped by the filters shows "300 contacts were filtered out".
        If lngCountLimit > 0 Then
            StatusBar1.Panels.Item(1).Text = lngCountLimit & " contacts were filtered out."
        Else
            StatusBar1.Panels.Item(1).Text = ""
        End If

        Exit Sub
' Resets the same flags as the normal exit, so a failed listing does not leave the Cancel button
' acting as Stop.
ErrorHandler:
        MsgBox("Error: " & strErrorMsg & ". Error: " & Err.Description)
        bolListingContacts = False
        bolStopListingContacts = False
        CancelConvert.Text = "Close"
    End Sub

    ''' <summary>
    ''' Copies the main form's conversion-type names in order, so indices here match the
    ''' Conversion_Type values and ContactFilterType cases.
    ''' </summary>
    Private Sub frmSelectContacts_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo errHandler

        Me.Visible = True

        Dim i As Integer
        ComboConversionType.Items.Clear()
        For i = 0 To frmMainInterface.ComboConversionType.Items.Count - 1
            ComboConversionType.Items.Add(frmMainInterface.ComboConversionType.Items.Item(i).ToString)
        Next i
EndThisSub:
        Exit Sub
errHandler:
        MsgBox("Error on Form Load. Error: " & Err.Description)
        Resume EndThisSub
    End Sub

    Private Sub frmSelectContacts_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        ' The global bolOnErrorResumeNext decides whether a failure while reactivating the main
        ' form is ignored.
        If bolOnErrorResumeNext = True Then
            On Error Resume Next
        End If

        frmMainInterface.Activate()
    End Sub

    ''' <summary>
    ''' Acts as Stop during a listing by setting a flag that the loop polls. Otherwise it closes the
    ''' form.
    ''' </summary>
    Private Sub CancelConvert_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelConvert.Click
        If bolListingContacts = True Then
            bolStopListingContacts = True
        Else
            Me.Close()
        End If
    End Sub

    Private Sub ListUsers_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListUsers.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' On the first click, Current_User is initialised from the selection. After that, the old
    ''' row's highlight is swapped to the new one, and field 1 of its Tag is passed as the user ID.
    ''' </summary>
    Private Sub ListUsers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListUsers.Click
		If Current_User Is Nothing Then
			Current_User = ListUsers.SelectedItems(0)
			Current_User.BackColor = System.Drawing.Color.DarkBlue
			Current_User.ForeColor = System.Drawing.Color.White
			Current_User.Selected = True
		End If

		' A click arriving while a list is being retrieved, for example through DoEvents, returns
		' here without changing the highlight.
		If bolRetrievingList = True Then
			Exit Sub
		Else
			bolRetrievingList = True
		End If

		Current_User.BackColor = System.Drawing.Color.White
		Current_User.ForeColor = System.Drawing.Color.Black
        Current_User = ListUsers.SelectedItems.Item(0)
		Current_User.BackColor = System.Drawing.Color.DarkBlue
		Current_User.ForeColor = System.Drawing.Color.White
		List_Selected_Contacts_For_User(Get_Item_From_Coded_String(Current_User.Tag, 1))
		bolRetrievingList = False
    End Sub

    Private Sub txtSelectionCriteria_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSelectionCriteria.TextChanged

    End Sub

    ''' <summary>
    ''' Writes field 2 of each listed item's Tag, one per line, to a file chosen by the user, then
    ''' reports how many items were written.
    ''' </summary>
    Private Sub ExportContactGUIDsToFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim SaveFileDialog1 As New System.Windows.Forms.SaveFileDialog()

        Dim strOutputFileName As String

		On Error GoTo ErrorHandler
        SaveFileDialog1.Title = "Select Destination File"
        If SaveFileDialog1.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

        If (SaveFileDialog1 Is Nothing) Then
            Exit Sub
        End If

        strOutputFileName = SaveFileDialog1.FileName

        ' FileMode.Create replaces an existing file of the same name.
        Dim myStream As New IO.FileStream(strOutputFileName, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.Delete)
        Dim myOutput As New IO.StreamWriter(myStream)

        Dim itmX As ListViewItem

        For Each itmX In ListContacts.Items
            myOutput.WriteLine(Get_Item_From_Coded_String(itmX.Tag, 2))
        Next itmX

        myOutput.Close()
        myStream.Close()

        MsgBox("Done exporting the GUID's for " & ListContacts.Items.Count & " Contacts.")

' Cleanup path after an error. Resume Next lets the streams be closed even if they were never
' opened or are already closed.
EndThisFunction:
        On Error Resume Next
        If myOutput IsNot Nothing Then myOutput.Close()
        If myStream IsNot Nothing Then myStream.Close()
		Exit Sub
ErrorHandler:
        MsgBox("Error on writing to file: " & strOutputFileName & "Error: " & Err.Description)
        Resume EndThisFunction
	End Sub

	''' <summary>
	''' Last clicked column. Clicking a different column resets the order to ascending.
	''' </summary>
	Private sortColumn As Integer = 0

	Private Sub ListContacts_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListContacts.ColumnClick
		' Determine whether the column is the same as the last column clicked.
		If e.Column <> sortColumn Then
			' Set the sort column to the new column.
            sortColumn = e.Column
			' Set the sort order to ascending by default.
			ListContacts.Sorting = System.Windows.Forms.SortOrder.Ascending
		End If

		' Perform the sort with these new sort options.
		ListContacts.Sort()
        ' Assigning ListViewItemSorter makes the ListView re-sort using the comparer for the
        ' clicked column.
        ListContacts.ListViewItemSorter = New MyListComparer.ListViewItemComparer(e.Column)

    End Sub

    Private Sub ListContacts_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListContacts.SelectedIndexChanged

    End Sub

    Private Sub ListContacts_ItemActivate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListContacts.ItemActivate

    End Sub

    Private Sub ListContacts_ItemSelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles ListContacts.ItemSelectionChanged

    End Sub

End Class
