' Lets the user pick an Outlook contact folder through a Redemption RDO session, list its
' contacts, and copy a chosen contact's user-defined properties into the Outlook_Fields table.
' Form load fills the contact list and tags each row with a coded string holding the item's
' EntryID and StoreID. Selecting a contact decodes that tag, reopens the contact and lists its
' user properties with one-letter type codes. The RetrieveUserFields button writes each checked
' property that is not already in the table. The flags bolListingContacts and bolStopListing let
' the Cancel button interrupt the listing loop, which yields to the message queue on every pass.
#Region " Imports "

Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

#End Region

Friend Class frmRetrieveUserFields

#Region " Windows Control Code "

	''' <summary>
	''' Shared default instance, rebuilt by DefInstance whenever it is Nothing or has been disposed.
	''' </summary>
	Private Shared m_vb6FormDefInstance As frmRetrieveUserFields
	Private Shared m_InitializingDefInstance As Boolean
	Public Shared Property DefInstance() As frmRetrieveUserFields
		Get
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed = True Then
				' The flag tells the constructor to record the new object as the default instance
				' itself, before the getter assigns it again.
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New frmRetrieveUserFields
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As frmRetrieveUserFields)
			m_vb6FormDefInstance = Value
		End Set
	End Property
	Public Sub New()
		MyBase.New()
		' A new form becomes the default instance only if none exists yet, and either DefInstance
		' is creating it or this class declares the assembly's entry point.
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
#End Region

#Region " Common Form Variables "

    ''' <summary>
    ''' Set by the Cancel button and polled by the listing loop in Load after each DoEvents.
    ''' </summary>
    Dim bolStopListing As Boolean
    ''' <summary>
    ''' True only while Load is listing contacts, which makes the Cancel button stop the loop
    ''' instead of closing the form.
    ''' </summary>
    Dim bolListingContacts As Boolean
	Dim Current_Contact_Item As System.Windows.Forms.ListViewItem
	Dim ourContactFolder As Object
#End Region

#Region " Local Command Button "
	''' <summary>
	''' During listing this only raises the stop flag, so the loop ends at its next check and the
	''' form stays open; otherwise it closes the form.
	''' </summary>
	Private Sub CancelRetrieve_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelRetrieve.Click
		If bolListingContacts = True Then
			bolStopListing = True
		Else
			Me.Close()
		End If
    End Sub


#End Region

#Region " Local Form Routines "

	''' <summary>
	''' Errors up to the per-item loop jump to Form_Load_Error. From the On Error Resume Next inside
	''' the loop onward, later errors in this procedure are skipped instead.
	''' </summary>
	Private Sub frmRetrieveUserFields_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		Dim Phone_Index As Integer
        Dim Current_String As String
        Dim StoreID As String = ""

        On Error GoTo Form_Load_Error

        ' Shows the form first, so it is visible behind the message box and the folder picker.
        Me.Show()

        MsgBox("You will be asked to pick a contact folder to retrieve the User Defined Properties from." & vbCrLf & vbCrLf & "Upon selection of the folder, select a contact that has data in the user fields you are trying to retrieve.")

        Me.StatusBar1.Panels(0).Text = "Starting Outlook"

        ' If the session fails to start, Load exits and the empty form stays open.
        If Start_RDO_Session(GlobalVariables.frmMainInterface.txtOutlookProfile.Text, GlobalVariables.frmMainInterface.txtUserProfilePassword.Text, GlobalVariables.frmMainInterface.txtExchangeMailbox.Text, GlobalVariables.frmMainInterface.txtExchangeServerName.Text, GlobalVariables.frmMainInterface.txtExchangePassword.Text, GlobalVariables.frmMainInterface.ComboOutlookOrExchange.SelectedIndex) = False Then
            MsgBox("Failed to login to Mapi Session. Error is listed in the processing log.")
            Exit Sub
        End If

        Dim oContacts As Redemption.RDOFolder
        oContacts = CType(GlobalVariables.RDOSession.PickFolder, Redemption.RDOFolder)

        Me.Activate()

        ' PickFolder yields Nothing when the user cancels the picker, and the form then closes.
        If oContacts Is Nothing Then
            GlobalVariables.frmMainInterface.Activate()
            Me.Close()
            Exit Sub
        End If
        StoreID = oContacts.StoreID

        ' Only the first 11 characters are compared after upper-casing, so a class such as
        ' "IPM.Contact.Custom" is accepted.
        If VB.Left(UCase(oContacts.DefaultMessageClass), 11) <> "IPM.CONTACT" Then
            MsgBox("Choose an Outlook Folder that contains contacts.")
            GlobalVariables.frmMainInterface.Activate()
            Me.Close()
            Exit Sub
        End If

        Me.Activate()

        CancelRetrieve.Text = "Stop"
        bolListingContacts = True
        bolStopListing = False
        ListNewUserfields.Sorting = System.Windows.Forms.SortOrder.Ascending

        If oContacts Is Nothing Then Exit Sub
        ' Items are read 1-based, from 1 to the count returned here.
        Dim list_count As Integer = ConversionRoutine.Get_Folder_Count(oContacts, -1)

        For Phone_Index = 1 To list_count
            Me.StatusBar1.Panels(0).Text = "Contact " & CStr(Phone_Index) & " of " & CStr(list_count)
            On Error Resume Next
            ' An item that fails to load or cast clears the error and is left out of the list, so
            ' the list can hold fewer rows than list_count.
            Dim oContactItem As Redemption.RDOContactItem = CType(oContacts.Items.Item(Phone_Index), Redemption.RDOContactItem)
            If Err.Number <> 0 Then
                Err.Clear()
            Else
                Me.Current_Contact_Item = ListNewContacts.Items.Add(oContactItem.LastName)
                Current_Contact_Item.SubItems.Add(oContactItem.FirstName)

                ' The tag has the form "-:::-" & EntryID & "-:::-" & StoreID & "-:::-". For
                ' EntryID "AB" and StoreID "CD" it is "-:::-AB-:::-CD-:::-". The selection handler
                ' reads these back as items 1 and 2.
                Current_Contact_Item.Tag = ("-:::-" & oContactItem.EntryID & "-:::-" & StoreID & "-:::-")
                If DB_Level.iDB_Login_And_Database = True Then PCRM_Status_Handling_Module("frmRetrieveUserFields. Tag: " & Current_Contact_Item.Tag, True, 0)
            End If
            ' DoEvents lets a Cancel click run its handler mid-loop so that bolStopListing can
            ' change.
            System.Windows.Forms.Application.DoEvents()
            If bolStopListing = True Then
                MsgBox("Contact Listing has been aborted.")
                Exit For
            End If
        Next Phone_Index

        ListNewUserfields.Sorting = System.Windows.Forms.SortOrder.Ascending
        ListNewUserfields.Sort()

        ' Clearing the flag makes the next Cancel click close the form.
        bolListingContacts = False
        CancelRetrieve.Text = "Close"
        Me.StatusBar1.Panels(1).Text = "Contact Folder: " & oContacts.Name

        Exit Sub
Form_Load_Error:
        MsgBox("Error on FrmRetrieveUserFields, Load: " & Current_String & " on Form load. Error: " & Err.Description)

	End Sub

    ''' <summary>
    ''' Runs on each selection change. Changing the selection can fire with nothing selected, which
    ''' the count check ignores.
    ''' </summary>
    Private Sub ListContacts_ItemClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListNewContacts.SelectedIndexChanged

        Dim Drag_Folder_Item As System.Windows.Forms.ListViewItem
        Dim EntryID As String
        Dim StoreID As String
        Dim Current_String As String
        On Error GoTo ListContacts_ItemClick_Error

        If ListNewContacts.SelectedItems.Count = 0 Then Exit Sub


        ' Both IDs come from the tag written in Load, so the contact can be reopened without
        ' keeping the RDO item.
        EntryID = Get_Item_From_Coded_String(ListNewContacts.SelectedItems(0).Tag, 1)
        StoreID = Get_Item_From_Coded_String(ListNewContacts.SelectedItems(0).Tag, 2)

        ' The session is started again on every selection, using the same settings from the main
        ' form as Load.
        If Start_RDO_Session(GlobalVariables.frmMainInterface.txtOutlookProfile.Text, GlobalVariables.frmMainInterface.txtUserProfilePassword.Text, GlobalVariables.frmMainInterface.txtExchangeMailbox.Text, GlobalVariables.frmMainInterface.txtExchangeServerName.Text, GlobalVariables.frmMainInterface.txtExchangePassword.Text, GlobalVariables.frmMainInterface.ComboOutlookOrExchange.SelectedIndex) = False Then
            MsgBox("Failed to login to Mapi Session. Error is listed in the processing log.")
            Exit Sub
        End If

        If DB_Level.iDB_Login_And_Database = True Then PCRM_Status_Handling_Module("frmRetrieveContacts 1-1: Contact Selected: EntryID= " & EntryID & ", StoreID=" & StoreID, True, 0)

        Dim Current_Contact As Redemption.RDOContactItem = CType(RDOSession.GetMessageFromID(EntryID, StoreID), Redemption.RDOContactItem)

        ' The list is cleared before the Nothing check, so properties from an earlier contact
        ' never remain when a lookup fails.
        ListNewUserfields.Items.Clear()
        If Current_Contact Is Nothing Then Exit Sub

        Dim oUserProperties As Redemption.RDOUserProperties
        oUserProperties = Current_Contact.UserProperties

        If DB_Level.iDB_Login_And_Database = True Then
            Dim UserProp As Redemption.RDOUserProperty
            For Each UserProp In oUserProperties
                PCRM_Status_Handling_Module("frmRetrieveContacts 4: User Property " & UserProp.Name, True, 0)
            Next
        End If

        If DB_Level.iDB_Login_And_Database = True Then PCRM_Status_Handling_Module("frmRetrieveContacts 1: Contact Selected Tag: " & ListNewContacts.SelectedItems(0).Tag, True, 0)

        StatusBar1.Panels(0).Text = "There are " & oUserProperties.Count & " outlook user defined properties for Contact: " & Current_Contact.FullName & " # User Properties: " & ListNewContacts.SelectedItems(0).SubItems(1).Text & " " & ListNewContacts.SelectedItems(0).Text

        Dim Phone_Index As Integer

        ' Maps each property type to a code that RetrieveUserFields understands. Number, percent
        ' and currency all become "n". A type outside these cases keeps an empty code.
        For Phone_Index = 1 To oUserProperties.Count
            Drag_Folder_Item = ListNewUserfields.Items.Add(oUserProperties.Item(Phone_Index).Name)
            Drag_Folder_Item.SubItems.Add("")
            Select Case oUserProperties.Item(Phone_Index).Type
                Case Redemption.rdoUserPropertyType.olText
                    Drag_Folder_Item.SubItems(1).Text = "s"
                Case Redemption.rdoUserPropertyType.olNumber
                    Drag_Folder_Item.SubItems(1).Text = "n"
                Case Redemption.rdoUserPropertyType.olDateTime
                    Drag_Folder_Item.SubItems(1).Text = "d"
                Case Redemption.rdoUserPropertyType.olYesNo
                    Drag_Folder_Item.SubItems(1).Text = "b"
                Case Redemption.rdoUserPropertyType.olDuration
                    Drag_Folder_Item.SubItems(1).Text = "t"
                Case Redemption.rdoUserPropertyType.olPercent
                    Drag_Folder_Item.SubItems(1).Text = "n"
                Case Redemption.rdoUserPropertyType.olCurrency
                    Drag_Folder_Item.SubItems(1).Text = "n"
                Case Redemption.rdoUserPropertyType.olFormula
                    Drag_Folder_Item.SubItems(1).Text = "f"
                Case Redemption.rdoUserPropertyType.olCombination
                    Drag_Folder_Item.SubItems(1).Text = "m"
            End Select
            ' Every listed property starts checked, so by default they are all copied.
            Drag_Folder_Item.Checked = True
        Next

        ListNewUserfields.Sorting = System.Windows.Forms.SortOrder.Ascending
        ListNewUserfields.Sort()
        Exit Sub

ListContacts_ItemClick_Error:
        MsgBox("Error: " & Current_String & " on Item click. Error: " & Err.Description)

    End Sub

	''' <summary>
	''' Adds each checked property whose name is not yet in Outlook_Fields, then closes the form.
	''' </summary>
	Private Sub RetrieveUserFields_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RetrieveUserFields.Click
		
		Dim Added_Count As Integer
        Dim Current_String As String
        Dim adoOutlookFields As ADODB.Recordset

        adoOutlookFields = New ADODB.Recordset
        On Error GoTo RetrieveUserFields_Error

        Open_Records("Outlook_Fields", ADODB.CursorLocationEnum.adUseServer, "Create User Field:1", adoOutlookFields)

        ' Seek needs this index on the server-side cursor opened above.
        adoOutlookFields.Index = "Outlook_Field"
        If Me.ListNewUserfields.CheckedItems.Count <= 0 Then GoTo Finished_New_Field
        For Added_Count = 0 To ListNewUserfields.Items.Count - 1
            If Not ListNewUserfields.Items(Added_Count).Checked Then GoTo Next_Added_Count
            ' The seek is by name, and an EOF of False means a row already exists, so duplicates
            ' are skipped.
            adoOutlookFields.Seek(ListNewUserfields.Items(Added_Count).Text, ADODB.SeekEnum.adSeekFirstEQ)
            If adoOutlookFields.EOF = False Then GoTo Next_Added_Count
            adoOutlookFields.AddNew()
            adoOutlookFields.Fields("Outlook_Field").Value = ListNewUserfields.Items(Added_Count).Text
            ' The code becomes a numeric type that is stored and passed to Add_Outlook_Field: "s"
            ' gives 1, "d" 5, "n" 3 and "b" 6. Any other code ("t", "f", "m" or empty) falls back
            ' to 1, so a duration property is stored as type 1.
            Select Case ListNewUserfields.Items(Added_Count).SubItems(1).Text
                Case "s"
                    adoOutlookFields.Fields("Outlook_Field_Type").Value = 1
                    Add_Outlook_Field(ListNewUserfields.Items(Added_Count).Text, 1, True)
                Case "d"
                    adoOutlookFields.Fields("Outlook_Field_Type").Value = 5
                    Add_Outlook_Field(ListNewUserfields.Items(Added_Count).Text, 5, True)
                Case "n"
                    adoOutlookFields.Fields("Outlook_Field_Type").Value = 3
                    Add_Outlook_Field(ListNewUserfields.Items(Added_Count).Text, 3, True)
                Case "b"
                    adoOutlookFields.Fields("Outlook_Field_Type").Value = 6
                    Add_Outlook_Field(ListNewUserfields.Items(Added_Count).Text, 6, True)
                Case Else
                    adoOutlookFields.Fields("Outlook_Field_Type").Value = 1
                    Add_Outlook_Field(ListNewUserfields.Items(Added_Count).Text, 1, True)
            End Select
            adoOutlookFields.Update()
            ' Requery refreshes the recordset after each added row, before the next Seek.
            adoOutlookFields.Requery()
Next_Added_Count:
        Next

' Also reached when no row is checked, in which case nothing is written and the form simply
' closes.
Finished_New_Field:
        Close_Records(adoOutlookFields)
        Me.Close()
        Exit Sub

' The error path closes the recordset but leaves the form open, so the user can try again.
RetrieveUserFields_Error:
        MsgBox("Error: " & Current_String & " on Item click. Error: " & Err.Description)
        Close_Records(adoOutlookFields)

    End Sub

    Private Sub ListNewContacts_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListNewContacts.SelectedIndexChanged

    End Sub

#End Region


End Class
