Public Class frmSelectTreeFormat

    Dim CurrentTreeViewSelected As TreeView
    Dim CurrentTreeTextSelected As Label
    Dim ContactParent As TreeNode
    Dim CalendarParent As TreeNode
    Dim TaskParent As TreeNode
    ''' <summary>
    ''' 1 means the common layout (TreeView_Common1, Label3) and 3 means the per-user layout
    ''' (TreeView_Common3, Label2). NextAction_Click only handles these two values in its Select
    ''' Case.
    ''' </summary>
    Dim iSelectedTree As Integer

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub

    Private Sub CloseSelection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseSelection.Click
        Me.Close()
    End Sub

    Private Sub frmSelectTreeFormat_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim lviTemp As ListViewItem
        Dim tTemp As TreeNode

        ' Layout 1 is shown as selected at start. FixedSingle marks the current choice and Fixed3D
        ' the other one.
        iSelectedTree = 1
        CurrentTreeViewSelected = TreeView_Common1
        CurrentTreeViewSelected.BorderStyle = BorderStyle.FixedSingle
        CurrentTreeTextSelected = Label3
        CurrentTreeTextSelected.BorderStyle = BorderStyle.FixedSingle

        'Let's start with a similar setup to my outlook...
        'Setup organizer
        CalendarParent = TreeView_Common1.Nodes.Add("Calendar")
        ' These three fields are reassigned to the TreeView_Common3 roots further down, so the
        ' folder names used by Create always come from that tree's root labels, whichever layout
        ' is chosen. Because LabelEdit is on, renaming a root in TreeView_Common1 has no effect on
        ' the folders created.
        ContactParent = TreeView_Common1.Nodes.Add("Contacts")
        TaskParent = TreeView_Common1.Nodes.Add("Tasks")
        CalendarParent.EnsureVisible()

        'Create structure outline on mapped tree
        CalendarParent = TreeView_Common3.Nodes.Add("Calendar")
        ' One child per listed user under Calendar and Tasks. The Tag carries the coded string
        ' that the per-user layout matches against ACT_Item_ID.
        For Each lviTemp In frmMainInterface.ListUsers.Items
            tTemp = CalendarParent.Nodes.Add(lviTemp.SubItems(0).Text)
            tTemp.Tag = lviTemp.Tag
        Next lviTemp
        CalendarParent.Expand()

        ' Contacts gets no per-user children because every user maps to the same contacts folder.
        ContactParent = TreeView_Common3.Nodes.Add("Contacts")
        TaskParent = TreeView_Common3.Nodes.Add("Tasks")
        For Each lviTemp In frmMainInterface.ListUsers.Items
            tTemp = TaskParent.Nodes.Add(lviTemp.SubItems(0).Text)
            tTemp.Tag = lviTemp.Tag
        Next lviTemp
        TaskParent.Expand()
        CalendarParent.EnsureVisible()

    End Sub

    ''' <summary>
    ''' Focusing either tree or clicking or focusing its label switches both the layout number and
    ''' the highlighted border. These handlers must stay in step with each other.
    ''' </summary>
    Private Sub TreeView_Common3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TreeView_Common3.GotFocus
        Me.iSelectedTree = 3
        CurrentTreeViewSelected.BorderStyle = BorderStyle.Fixed3D
        CurrentTreeViewSelected = TreeView_Common3
        CurrentTreeViewSelected.BorderStyle = BorderStyle.FixedSingle
        CurrentTreeTextSelected.BorderStyle = BorderStyle.None
        CurrentTreeTextSelected = Label2
        CurrentTreeTextSelected.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub TreeView_Common1_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TreeView_Common1.GotFocus
        iSelectedTree = 1
        CurrentTreeViewSelected.BorderStyle = BorderStyle.Fixed3D
        CurrentTreeViewSelected = TreeView_Common1
        CurrentTreeViewSelected.BorderStyle = BorderStyle.FixedSingle
        CurrentTreeTextSelected.BorderStyle = BorderStyle.None
        CurrentTreeTextSelected = Label3
        CurrentTreeTextSelected.BorderStyle = BorderStyle.FixedSingle
    End Sub


    Private Sub NextAction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextAction.Click

        ' ********************************************************************************
        ' Procedure:        NextAction_Click
        ' Description:      Creates the necessary folders in the last folder for contact, calendar and tasks.
        '                   Note that it also fills in some key information relating to the place within outlook where the folders reside.
        '                   EntryID on the other hand is what really counts as outlook knows where to find it based on that identifier.
        ' Created:          3/23/2006
        ' Parameters:       sender - Button clicked
        '                   e - n/a
        ' ********************************************************************************
        Dim rdoContacts As Redemption.RDOFolder, rdoCalendar As Redemption.RDOFolder
        Dim rdoTasks As Redemption.RDOFolder, rdoUserFolder As Redemption.RDOFolder
        Dim rdoCalendar2 As Redemption.RDOFolder, rdoTasks2 As Redemption.RDOFolder
        Dim CoreFilter As String = ""

        On Error GoTo NextAction_Click_error

        Dim iUserCount As Integer
        Dim tContacts As System.Windows.Forms.TreeNode  'Loops through the contacts folder
        Dim tCalendar As System.Windows.Forms.TreeNode  'Loops through the calendar folder
        Dim tTasks As System.Windows.Forms.TreeNode     'Loops through the Task Folder
        Dim rsUsers As ADODB.Recordset
        Dim bolFalse As Boolean

        Dim strContactDB As String = ""
        Dim strCalendarDB As String = ""
        Dim strTaskDB As String = ""

        'Verify that our license is a good one...can get disabled by a missing read me file or some other problems.
        If bolValidLicense = False Then
            MsgBox("License has expired. Returning to main menu...")
            Exit Sub
        End If
        bolFalse = False
        'This sets the mapi session to be the outlook express
        If Start_RDO_Session(frmMainInterface.txtOutlookProfile.Text, frmMainInterface.txtUserProfilePassword.Text, frmMainInterface.txtExchangeMailbox.Text, frmMainInterface.txtExchangeServerName.Text, frmMainInterface.txtExchangePassword.Text, frmMainInterface.ComboOutlookOrExchange.SelectedIndex) = False Then
            MsgBox("Failed to login to Mapi Session. Error is listed in the processing log.")
            Exit Sub
        End If
        ' We are being called by the select outlook format folder routine.
        rdoUserFolder = RDOSession.PickFolder                                           'Have the user select the folder that will be home to the new structure
        Remove_All_Indexes(False, 50)

        'First we will check to see if any folders exist with the name we are doing to use for the
        'set of default folders.
        If bolOnErrorResumeNext Then
            ' Resume Next is only switched on when the flag is set, so a failed lookup is read as
            ' "folder not there". If the flag is off, a failing Item call jumps straight to the
            ' error handler instead of creating the folder.
            On Error Resume Next
        End If
        rdoContacts = rdoUserFolder.Folders.Item(ContactParent.Text)                           'This if fails is equal to nothing test is based on that error.
        If Err.Number <> 0 Or rdoContacts Is Nothing Then
            ' Err must be cleared and the handler restored before Add, so that a failing Add is
            ' reported rather than skipped, and a stale Err.Number does not trick the next
            ' existence check.
            Err.Clear()
            On Error GoTo NextAction_Click_error
            rdoContacts = rdoUserFolder.Folders.Add(ContactParent.Text, Redemption.rdoDefaultFolders.olFolderContacts)
        End If

        If bolOnErrorResumeNext Then
            On Error Resume Next
        End If
        rdoCalendar = rdoUserFolder.Folders.Item(CalendarParent.Text)
        If Err.Number <> 0 Or rdoCalendar Is Nothing Then
            Err.Clear()
            On Error GoTo NextAction_Click_error
            rdoCalendar = rdoUserFolder.Folders.Add(CalendarParent.Text, Redemption.rdoDefaultFolders.olFolderCalendar)
        End If

        If bolOnErrorResumeNext Then
            On Error Resume Next
        End If
        rdoTasks = rdoUserFolder.Folders.Item(TaskParent.Text)
        If Err.Number <> 0 Or rdoTasks Is Nothing Then
            Err.Clear()
            On Error GoTo NextAction_Click_error
            rdoTasks = rdoUserFolder.Folders.Add(TaskParent.Text, Redemption.rdoDefaultFolders.olFolderTasks)
        End If

        'Set the number of users to zero.
        iUserCount = 0

        'We setup each contact and co to use the same contact Database for easier setup and upload to ACT.
        tContacts = New TreeNode
        tCalendar = New TreeNode
        tTasks = New Windows.Forms.TreeNode

        ' Contacts share one table in both layouts, so it is created once before the loop. In
        ' layout 1 every user also shares User1_Activities and User1_Tasks.
        Create_Index_Tablename("SyncContacts_User1", IndexTableType.iContactsAndCompanies)

        'We also prepare the calendar and task databases if we select the fully mapped tree.
        If Me.iSelectedTree = 1 Then                    'Fully mapped tree
            ' In layout 3 the per-user tables are created inside the loop instead.
            Create_Index_Tablename("User1_Activities", IndexTableType.iCalendar)
            Create_Index_Tablename("User1_Tasks", IndexTableType.iTasks)
        End If

        'Our main loop, this will go through the users, setup their contact folder and the necessary
        'fields. and define the calendar and out folder(we leave them blank as they are for the 
        'first format (only one calendar and tasks key identifiers.
        rsUsers = New ADODB.Recordset
        Open_Records("Users", ADODB.CursorLocationEnum.adUseServer, "Select Contact Folder: 2", rsUsers)      'Get the users table
        With rsUsers
            ' On an empty Users table BOF and EOF are both true, so no row is written and the
            ' success message still shows.
            If .BOF = False Then .MoveFirst()
            While .EOF = False
                ' Keeps this dialog in front while MAPI calls may raise other windows.
                Me.BringToFront()
                ' No fields are written for any row once the picked folder is missing.
                If rdoUserFolder Is Nothing Then GoTo NextAction_Click_exit
                iUserCount = iUserCount + 1
                .Fields("Contact_Folder_Name").Value = rdoContacts.Name                         'Fill in the contact folder name
                ' The EntryID and StoreID let the folder be reopened later even if it is renamed.
                ' The name is stored only for display.
                .Fields("Contact_Folder_EntryID").Value = rdoContacts.EntryID                   'Fill in the Contact folder EntryID (more important)
                .Fields("Contact_Folder_StoreID").Value = rdoContacts.StoreID
                .Fields("User_Contacts_Database").Value = "SyncContacts_User1"
                'Here is how we set up the paths
                Select Case Me.iSelectedTree
                    Case 1
                        .Fields("Calendar_Folder_Name").Value = rdoCalendar.Name
                        .Fields("Calendar_Folder_EntryID").Value = rdoCalendar.EntryID
                        .Fields("Calendar_Folder_StoreID").Value = rdoCalendar.StoreID
                        .Fields("User_Activities_Database").Value = "User1_Activities"

                        .Fields("Todo_Folder_Name").Value = rdoTasks.Name
                        .Fields("Todo_Folder_EntryID").Value = rdoTasks.EntryID
                        .Fields("Todo_Folder_StoreID").Value = rdoTasks.StoreID
                        .Fields("User_Tasks_Database").Value = "User1_Tasks"
                        .Update()
                    Case 3
                        'Like our contacts which are mapped to user folders, so our calendars and Tasks
                        'Loop through the calendar folders
                        For Each tCalendar In CalendarParent.Nodes
                            'Found the one that hooks to the current user
                            If Get_Item_From_Coded_String(tCalendar.Tag, 2) = .Fields("ACT_Item_ID").Value Then Exit For
                        Next tCalendar
                        If bolOnErrorResumeNext Then
                            On Error Resume Next
                        End If
                        ' Each user's calendar and task folders are created as subfolders of the
                        ' common Calendar and Tasks folders, named after the tree node text. An
                        ' existing subfolder with that name is reused.
                        rdoCalendar2 = rdoCalendar.Folders.Item(tCalendar.Text)
                        If Err.Number <> 0 Or rdoCalendar2 Is Nothing Then
                            Err.Clear()
                            On Error GoTo NextAction_Click_error
                            rdoCalendar2 = rdoCalendar.Folders.Add(tCalendar.Text, Redemption.rdoDefaultFolders.olFolderCalendar)
                        End If

                        'Loop through the task folders
                        For Each tTasks In TaskParent.Nodes
                            If Get_Item_From_Coded_String(tTasks.Tag, 2) = .Fields("ACT_Item_ID").Value Then Exit For
                        Next tTasks
                        If bolOnErrorResumeNext Then
                            On Error Resume Next
                        End If
                        rdoTasks2 = rdoTasks.Folders.Item(tTasks.Text)
                        If Err.Number <> 0 Or rdoTasks2 Is Nothing Then
                            Err.Clear()
                            On Error GoTo NextAction_Click_error
                            rdoTasks2 = rdoTasks.Folders.Add(tTasks.Text, Redemption.rdoDefaultFolders.olFolderTasks)
                        End If
                        .Fields("Calendar_Folder_Name").Value = rdoCalendar2.Name
                        .Fields("Calendar_Folder_EntryID").Value = rdoCalendar2.EntryID
                        .Fields("Calendar_Folder_StoreID").Value = rdoCalendar2.StoreID
                        ' Table names follow the row order of the Users recordset. For example,
                        ' the third row gets User3_Activities and User3_Tasks. Reordering rows
                        ' between runs changes which tables a user maps to.
                        .Fields("User_Activities_Database").Value = "User" + CStr(iUserCount) + "_Activities"

                        .Fields("Todo_Folder_EntryID").Value = rdoTasks2.EntryID
                        .Fields("Todo_Folder_StoreID").Value = rdoTasks2.StoreID
                        .Fields("User_Tasks_Database").Value = "User" + CStr(iUserCount) + "_Tasks"
                        .Fields("Todo_Folder_Name").Value = rdoTasks2.Name
                        .Update()

                        Create_Index_Tablename("User" + CStr(iUserCount) + "_Activities", IndexTableType.iCalendar)
                        Create_Index_Tablename("User" + CStr(iUserCount) + "_Tasks", IndexTableType.iTasks)
                End Select
                .MoveNext()
            End While
        End With
        Close_Records(rsUsers)

        System.Windows.Forms.Application.DoEvents()
        ' The main window is refreshed first. TopMost and the DoEvents calls then let the
        ' confirmation box appear above it.
        frmMainInterface.Display_Selected_User(True)
        Me.TopMost = True
        Me.Focus()
        Me.Show()
        System.Windows.Forms.Application.DoEvents()
        MsgBox("Successfully created and mapped the folders.")
        Me.Close()
NextAction_Click_exit:
        Exit Sub

NextAction_Click_error:
        ' Any error leaves folders already created in place, while rows already updated stay
        ' saved.
        MsgBox("Failed setup of Outlook Tree. Do it manually via the main screen. Error: " + Err.Description)
        Close_Records(rsUsers)
        Resume NextAction_Click_exit
    End Sub

    Private Sub TreeView_Common3_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView_Common3.AfterSelect

    End Sub


    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        iSelectedTree = 3

        CurrentTreeViewSelected.BorderStyle = BorderStyle.Fixed3D
        CurrentTreeViewSelected = TreeView_Common3
        CurrentTreeViewSelected.BorderStyle = BorderStyle.FixedSingle
        CurrentTreeTextSelected.BorderStyle = BorderStyle.None
        CurrentTreeTextSelected = Label2
        CurrentTreeTextSelected.BorderStyle = BorderStyle.FixedSingle

    End Sub


    Private Sub Label2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label2.GotFocus
        iSelectedTree = 3
        CurrentTreeViewSelected.BorderStyle = BorderStyle.Fixed3D
        CurrentTreeViewSelected = TreeView_Common3
        CurrentTreeViewSelected.BorderStyle = BorderStyle.FixedSingle
        CurrentTreeTextSelected.BorderStyle = BorderStyle.None
        CurrentTreeTextSelected = Label2
        CurrentTreeTextSelected.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub TreeView_Common2_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)

    End Sub

    Private Sub Label4_GiveFeedback(ByVal sender As System.Object, ByVal e As System.Windows.Forms.GiveFeedbackEventArgs)

    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        iSelectedTree = 1
        CurrentTreeViewSelected.BorderStyle = BorderStyle.Fixed3D
        CurrentTreeViewSelected = TreeView_Common1
        CurrentTreeViewSelected.BorderStyle = BorderStyle.FixedSingle
        CurrentTreeTextSelected.BorderStyle = BorderStyle.None
        CurrentTreeTextSelected = Label3
        CurrentTreeTextSelected.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub TreeView_Common1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView_Common1.AfterSelect

    End Sub

    Private Sub Label3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label3.GotFocus
        iSelectedTree = 1
        CurrentTreeViewSelected.BorderStyle = BorderStyle.Fixed3D
        CurrentTreeViewSelected = TreeView_Common1
        CurrentTreeViewSelected.BorderStyle = BorderStyle.FixedSingle
        CurrentTreeTextSelected.BorderStyle = BorderStyle.None
        CurrentTreeTextSelected = Label3
        CurrentTreeTextSelected.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub TreeView_Common1_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TreeView_Common1.HandleCreated

    End Sub
End Class
