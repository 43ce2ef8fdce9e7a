' Event handlers for the form's cleanup buttons act on every user checked in ListUsers, plus one
' worker that deletes completed tasks from a folder. Each handler asks for a Yes answer and
' requires at least one checked user. For each checked user it opens a Redemption session from
' that user's User_Database_Settings record, rebuilds the shared status window and passes the
' user's folder entry ID and store ID to a folder routine. The handlers share
' frmStatusFormDisplay, btnViewStatus and the two status-strip labels.
' Remove_Completed_Tasks_From_Outlook_Folder reads RDOSession, so it must run after
' Start_RDO_Session, as the handlers arrange.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports Microsoft.Win32
Imports Redemption
Imports Outlook = Microsoft.Office.Interop.Outlook

Partial Public Class frmOutlookClean
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Removes subject-line modifications from the task folder of each checked user by handing that
    ''' folder's entry ID and store ID to Remove_Subject_Line_Modifications, one user at a time.
    ''' </summary>
    Private Sub btnTasksRemoveSubjectTags_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTasksRemoveSubjectTags.Click
        ' Any run-time error from here on jumps to ErrorHandler, which logs it and ends the whole
        ' run, so users later in the checked list are not processed.
        On Error GoTo ErrorHandler

        Dim iAnswer As Microsoft.VisualBasic.MsgBoxResult
        ' Only Yes continues; both No and Cancel jump to CleanUp and return without touching any
        ' folder.
        iAnswer = MsgBox("Do you want to remove all the subject line modification for the selected users?", MsgBoxStyle.YesNoCancel)
        If iAnswer = MsgBoxResult.Yes Then
        Else
            GoTo CleanUp
        End If

        ' The checked-user test comes after the confirmation, so with nothing checked the user
        ' sees the question first and then this prompt, and no session is opened.
        If ListUsers.CheckedItems.Count = 0 Then MsgBox("Please select a user.") : Exit Sub

        ' cycle through the users.
        Dim objItem As ListViewItem
        Dim strErrorletter As String
        For Each objItem In ListUsers.CheckedItems
            ' strErrorletter records the phase for the error log: "10001" while the session is
            ' being opened, "10002" once it is open.
            strErrorletter = "10001"
            ' The ListView item's Tag is the key into User_Database_Settings, so each checked row
            ' must carry a valid key. A failed start returns at once and skips the remaining
            ' users.
            If Not Start_RDO_Session(User_Database_Settings(objItem.Tag).strProfileName, User_Database_Settings(objItem.Tag).strProfilePassword, User_Database_Settings(objItem.Tag).strExchangeUserName, _
            User_Database_Settings(objItem.Tag).strExchangeServerName, User_Database_Settings(objItem.Tag).strExchangePassword, _
            User_Database_Settings(objItem.Tag).iOutlookOrExchange) Then
                MsgBox("Failed to start Mapi Interface. Error has been logged into the processing log. Exiting.")
                Exit Sub
            End If
            strErrorletter = "10002"


            ' Closes any earlier status window and opens a fresh one for each user, so only one is
            ' open at a time; btnViewStatus is shown so a closed window can be reopened.
            If Not (frmStatusFormDisplay Is Nothing) Then frmStatusFormDisplay.Close()
            frmStatusFormDisplay = New frmStatusForm
            frmStatusFormDisplay.Show()
            btnViewStatus.Show()
            ' Panel 0 names the user being processed and panel 1 names the current step.
            frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Cleaning User: " & User_Database_Settings(objItem.Tag).strACTUsername
            ToolStripStatusLabel1.Text = "Removing Subject Line Modifications."
            ToolStripStatusLabel1.Text = "Removing Subject Line Modifications."
            frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Removing Subject Line Modifications."


            ' Start by removing the task subject line modifications.
            Call Remove_Subject_Line_Modifications(User_Database_Settings(objItem.Tag).strTasksFolderEntryID, User_Database_Settings(objItem.Tag).strTasksFolderStoreID, ToolStripStatusLabel1.Text)


        Next

        ' These lines run only after every checked user has finished without error. The status
        ' text is updated, a message box waits for the user, and then the view button is hidden
        ' and the status window closed.
        frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Removing Subject Line Modifications Done"
        frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Removing Subject Line Modifications Done"
        MsgBox("Removing Subject Line Modifications Done.")

        btnViewStatus.Visible = False
        frmStatusFormDisplay.Close()
        ToolStripStatusLabel1.Text = ""
        ToolStripStatusLabel2.Text = ""

CleanUp:
        Exit Sub

ErrorHandler:
        ' Logs the phase marker and error text through PCRM_Status_Handling_Module. It then
        ' resumes at CleanUp, so the status window and the status labels keep whatever they showed
        ' when the error happened.
        Call PCRM_Status_Handling_Module("Error at " & strErrorletter & " on clear Removing Subject Line Modifications for Tasks. Error: " & Err.Description, True, Nothing)
        Resume CleanUp

    End Sub


    Public Sub Remove_Duplicate_Calendar_Items_From_Outlook_Folder(ByVal strMeetingsCallsFolderEntryID As String, ByVal strMeetingsCallsFolderStoreID As String)

    End Sub


    Public Sub Remove_Duplicate_Tasks_From_Outlook_Folder(ByVal strTasksFolderEntryID As String, ByVal strTasksFolderStoreID As String)

    End Sub


    ''' <summary>
    ''' Runs the same confirm, check, session and status sequence as the subject-line handler. For
    ''' each user it passes the task folder IDs to Remove_Duplicate_Tasks_From_Outlook_Folder.
    ''' </summary>
    Private Sub btnTasksRemoveDuplicates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTasksRemoveDuplicates.Click
        On Error GoTo ErrorHandler

        Dim iAnswer As Microsoft.VisualBasic.MsgBoxResult
        iAnswer = MsgBox("Do you want to remove all Task Duplicates for the selected users?", MsgBoxStyle.YesNoCancel)
        If iAnswer = MsgBoxResult.Yes Then
        Else
            GoTo CleanUp
        End If

        If ListUsers.CheckedItems.Count = 0 Then MsgBox("Please select a user.") : Exit Sub

        ' cycle through the users.
        Dim objItem As ListViewItem
        Dim strErrorletter As String
        For Each objItem In ListUsers.CheckedItems
            strErrorletter = "10001"
            If Not Start_RDO_Session(User_Database_Settings(objItem.Tag).strProfileName, User_Database_Settings(objItem.Tag).strProfilePassword, User_Database_Settings(objItem.Tag).strExchangeUserName, _
            User_Database_Settings(objItem.Tag).strExchangeServerName, User_Database_Settings(objItem.Tag).strExchangePassword, _
            User_Database_Settings(objItem.Tag).iOutlookOrExchange) Then
                MsgBox("Failed to start Mapi Interface. Error has been logged into the processing log. Exiting.")
                Exit Sub
            End If
            strErrorletter = "10002"


            If Not (frmStatusFormDisplay Is Nothing) Then frmStatusFormDisplay.Close()
            frmStatusFormDisplay = New frmStatusForm
            frmStatusFormDisplay.Show()
            btnViewStatus.Show()
            frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Removing Task Duplicates for User: " & User_Database_Settings(objItem.Tag).strACTUsername
            ToolStripStatusLabel1.Text = "Removing Task Duplicates."
            ToolStripStatusLabel1.Text = "Removing Task Duplicates."
            frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Removing Task Duplicates."

            ' delete the duplicate tasks from outlook.
            Remove_Duplicate_Tasks_From_Outlook_Folder(User_Database_Settings(objItem.Tag).strTasksFolderEntryID, User_Database_Settings(objItem.Tag).strTasksFolderStoreID)


        Next

        frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Removal of Task Duplicates Done"
        frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Removal of Task Duplicates Done"
        MsgBox("Removal of Task Duplicates Done.")

        btnViewStatus.Visible = False
        frmStatusFormDisplay.Close()
        ToolStripStatusLabel1.Text = ""
        ToolStripStatusLabel2.Text = ""

CleanUp:
        Exit Sub

ErrorHandler:
        Call PCRM_Status_Handling_Module("Error at " & strErrorletter & " on clear btnTaskRemoveDuplicates. Error: " & Err.Description, True, Nothing)
        Resume CleanUp
        
    End Sub

    ''' <summary>
    ''' Deletes completed tasks for every checked user by passing each user's task folder IDs to
    ''' Remove_Completed_Tasks_From_Outlook_Folder. Confirmation, session start and error logging
    ''' follow the same sequence as the other handlers.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error GoTo ErrorHandler

        Dim iAnswer As Microsoft.VisualBasic.MsgBoxResult
        iAnswer = MsgBox("Do you want to delete all completed Tasks for the selected users?", MsgBoxStyle.YesNoCancel)
        If iAnswer = MsgBoxResult.Yes Then
        Else
            GoTo CleanUp
        End If

        If ListUsers.CheckedItems.Count = 0 Then MsgBox("Please select a user.") : Exit Sub

        ' cycle through the users.
        Dim objItem As ListViewItem
        Dim strErrorletter As String
        For Each objItem In ListUsers.CheckedItems
            strErrorletter = "10001"
            If Not Start_RDO_Session(User_Database_Settings(objItem.Tag).strProfileName, User_Database_Settings(objItem.Tag).strProfilePassword, User_Database_Settings(objItem.Tag).strExchangeUserName, _
            User_Database_Settings(objItem.Tag).strExchangeServerName, User_Database_Settings(objItem.Tag).strExchangePassword, _
            User_Database_Settings(objItem.Tag).iOutlookOrExchange) Then
                MsgBox("Failed to start Mapi Interface. Error has been logged into the processing log. Exiting.")
                Exit Sub
            End If
            strErrorletter = "10002"


            If Not (frmStatusFormDisplay Is Nothing) Then frmStatusFormDisplay.Close()
            frmStatusFormDisplay = New frmStatusForm
            frmStatusFormDisplay.Show()
            btnViewStatus.Show()
            frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Removing Task Duplicates for User: " & User_Database_Settings(objItem.Tag).strACTUsername
            ToolStripStatusLabel1.Text = "Removing Task Duplicates."
            ToolStripStatusLabel1.Text = "Removing Task Duplicates."
            frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Removing Subject Line Modifications."

            ' delete the completed tasks from outlook.
            Remove_Completed_Tasks_From_Outlook_Folder(User_Database_Settings(objItem.Tag).strTasksFolderEntryID, User_Database_Settings(objItem.Tag).strTasksFolderStoreID)


        Next

        frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Removal of Task Duplicates Done"
        frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Removal of Task Duplicates Done"
        MsgBox("Removal of Task Duplicates Done.")

        btnViewStatus.Visible = False
        frmStatusFormDisplay.Close()
        ToolStripStatusLabel1.Text = ""
        ToolStripStatusLabel2.Text = ""

CleanUp:
        Exit Sub

ErrorHandler:
        Call PCRM_Status_Handling_Module("Error at " & strErrorletter & " on clear btnTaskRemoveDuplicates. Error: " & Err.Description, True, Nothing)
        Resume CleanUp
    End Sub


    ''' <summary>
    ''' Opens the folder given by the entry ID and store ID through RDOSession. It walks the
    ''' folder's items from last to first and deletes each task item whose Complete flag is True,
    ''' updating a progress counter as it goes.
    ''' </summary>
    Public Sub Remove_Completed_Tasks_From_Outlook_Folder(ByVal strTasksFolderEntryID As String, ByVal strTasksFolderStoreID As String)
        Dim objFolder As Object
        Dim lngItemCount As Integer
        Dim lngCount As Integer
        Dim objFolderItems As Redemption.RDOItems
        Dim propDistListItem As Redemption.RDOTaskItem

        ' we need to Loop the folder items and remove each task where complete = true.
        Dim lngLoopCount As Integer
        lngLoopCount = 0

        ' An empty entry ID returns before the error handler is armed, so users with no task
        ' folder configured are skipped quietly.
        If Len(strTasksFolderEntryID) = 0 Then Exit Sub
        On Error GoTo ErrorHandler

        Dim strError As String
        strError = "13950 - Error Mounting Folder"

        ' RDOSession must already be open, which the calling handlers ensure through
        ' Start_RDO_Session; if no folder comes back, the routine returns without a message.
        objFolder = RDOSession.GetFolderFromID(strTasksFolderEntryID, strTasksFolderStoreID)
        If objFolder Is Nothing Then
            Exit Sub
        End If

        objFolderItems = objFolder.Items
        strError = "CT1008-1"
        ' An empty folder goes straight to the exit. Otherwise the count is captured once, before
        ' any deletes change it.
        If objFolderItems.Count > 0 Then
            lngItemCount = objFolderItems.Count
        Else
            GoTo CleanUpandExit
        End If

        ' Cycle through all the items.

        If bolOnErrorResumeNext Then On Error Resume Next
        ' Counting down keeps the remaining indexes valid after a delete. With 3 items, deleting
        ' item 3 leaves items 1 and 2 where they were, whereas counting up would shift item 3 into
        ' slot 2 after slot 2 was deleted, and that item would be skipped.
        For lngCount = lngItemCount To 1 Step -1
            ' Refreshes the counter on every fifth index; with 12 items the label shows "10/12"
            ' and then "5/12". DoEvents keeps the form responsive during long loops.
            If lngCount Mod 5 = 0 Then
                ToolStripStatusLabel2.Text = CStr(lngCount) & "/" & CStr(lngItemCount)
                Application.DoEvents()
            End If

            ' Only items that are tasks are assigned to an RDOTaskItem; anything else in the folder
            ' is skipped.
            Dim objLoopItem As Object = objFolderItems.Item(lngCount)
            ' Non-task items such as notes or messages are left untouched.
            If TypeOf objLoopItem Is Redemption.RDOTaskItem Then
                propDistListItem = objLoopItem
                If propDistListItem.Complete = True Then
                    propDistListItem.Delete()
                End If
            End If
        Next
        ' A non-zero Err can only remain here when bolOnErrorResumeNext let item errors pass
        ' during the loop. It is cleared, and either way control reaches the exit.
        If Err.Number <> 0 Then
            Err.Clear()
        Else  ' no error
            GoTo CleanUpandExit
        End If


CleanUpandExit:
        Exit Sub

ErrorHandler:
        ' This routine reports errors in a message box rather than through
        ' PCRM_Status_Handling_Module, so the caller's loop goes on to the next user.
        MsgBox("Error on Remove Completed Tasks Items From Outlook Folder. Error: " & Err.Description)
        Resume CleanUpandExit


    End Sub


    ''' <summary>
    ''' The calendar version of subject-line removal: the same per-user sequence, but it passes the
    ''' meetings and calls folder IDs to Remove_Subject_Line_Modifications.
    ''' </summary>
    Private Sub btnCalendarRemoveSubjectLineTags_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalendarRemoveSubjectLineTags.Click
        On Error GoTo ErrorHandler

        Dim iAnswer As Microsoft.VisualBasic.MsgBoxResult
        iAnswer = MsgBox("Do you want to remove all the subject line modification for the selected users?", MsgBoxStyle.YesNoCancel)
        If iAnswer = MsgBoxResult.Yes Then
        Else
            GoTo CleanUp
        End If

        If ListUsers.CheckedItems.Count = 0 Then MsgBox("Please select a user.") : Exit Sub

        ' cycle through the users.
        Dim objItem As ListViewItem
        Dim strErrorletter As String
        For Each objItem In ListUsers.CheckedItems
            strErrorletter = "10001"
            If Not Start_RDO_Session(User_Database_Settings(objItem.Tag).strProfileName, User_Database_Settings(objItem.Tag).strProfilePassword, User_Database_Settings(objItem.Tag).strExchangeUserName, _
            User_Database_Settings(objItem.Tag).strExchangeServerName, User_Database_Settings(objItem.Tag).strExchangePassword, _
            User_Database_Settings(objItem.Tag).iOutlookOrExchange) Then
                MsgBox("Failed to start Mapi Interface. Error has been logged into the processing log. Exiting.")
                Exit Sub
            End If
            strErrorletter = "10002"


            If Not (frmStatusFormDisplay Is Nothing) Then frmStatusFormDisplay.Close()
            frmStatusFormDisplay = New frmStatusForm
            frmStatusFormDisplay.Show()
            btnViewStatus.Show()
            frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Cleaning User: " & User_Database_Settings(objItem.Tag).strACTUsername
            ToolStripStatusLabel1.Text = "Removing Subject Line Modifications."
            ToolStripStatusLabel1.Text = "Removing Subject Line Modifications."
            frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Removing Subject Line Modifications."


            ' Start by removing the calendar subject line modifications.
            Call Remove_Subject_Line_Modifications(User_Database_Settings(objItem.Tag).strMeetingsCallsFolderEntryID, User_Database_Settings(objItem.Tag).strMeetingsCallsFolderStoreID, ToolStripStatusLabel1.Text)


        Next

        frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Removing Subject Line Modifications Done"
        frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Removing Subject Line Modifications Done"
        MsgBox("Removing Subject Line Modifications Done.")

        btnViewStatus.Visible = False
        frmStatusFormDisplay.Close()
        ToolStripStatusLabel1.Text = ""
        ToolStripStatusLabel2.Text = ""

CleanUp:
        Exit Sub

ErrorHandler:
        Call PCRM_Status_Handling_Module("Error at " & strErrorletter & " on clear Removing Subject Line Modifications for Tasks. Error: " & Err.Description, True, Nothing)
        Resume CleanUp
    End Sub

    ''' <summary>
    ''' Runs the per-user sequence for calendar duplicates, passing each user's meetings and calls
    ''' folder IDs to Remove_Duplicate_Calendar_Items_From_Outlook_Folder.
    ''' </summary>
    Private Sub btnCalendarRemoveDuplicate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalendarRemoveDuplicate.Click
        On Error GoTo ErrorHandler

        Dim iAnswer As Microsoft.VisualBasic.MsgBoxResult
        iAnswer = MsgBox("Do you want to remove all Calendar Duplicates for the selected users?", MsgBoxStyle.YesNoCancel)
        If iAnswer = MsgBoxResult.Yes Then
        Else
            GoTo CleanUp
        End If

        If ListUsers.CheckedItems.Count = 0 Then MsgBox("Please select a user.") : Exit Sub

        ' cycle through the users.
        Dim objItem As ListViewItem
        Dim strErrorletter As String
        For Each objItem In ListUsers.CheckedItems
            strErrorletter = "10001"
            If Not Start_RDO_Session(User_Database_Settings(objItem.Tag).strProfileName, User_Database_Settings(objItem.Tag).strProfilePassword, User_Database_Settings(objItem.Tag).strExchangeUserName, _
            User_Database_Settings(objItem.Tag).strExchangeServerName, User_Database_Settings(objItem.Tag).strExchangePassword, _
            User_Database_Settings(objItem.Tag).iOutlookOrExchange) Then
                MsgBox("Failed to start Mapi Interface. Error has been logged into the processing log. Exiting.")
                Exit Sub
            End If
            strErrorletter = "10002"


            If Not (frmStatusFormDisplay Is Nothing) Then frmStatusFormDisplay.Close()
            frmStatusFormDisplay = New frmStatusForm
            frmStatusFormDisplay.Show()
            btnViewStatus.Show()
            frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Removing Calendar Duplicates for User: " & User_Database_Settings(objItem.Tag).strACTUsername
            ToolStripStatusLabel1.Text = "Removing Calendar Duplicates."
            ToolStripStatusLabel1.Text = "Removing Calendar Duplicates."
            frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Removing Calendar Duplicates."

            ' delete the duplicate calendar items from outlook.
            Remove_Duplicate_Calendar_Items_From_Outlook_Folder(User_Database_Settings(objItem.Tag).strMeetingsCallsFolderEntryID, User_Database_Settings(objItem.Tag).strMeetingsCallsFolderStoreID)


        Next

        frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Removal of Calendar Duplicates Done"
        frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Removal of Calendar Duplicates Done"
        MsgBox("Removal of Calendar Duplicates Done.")

        btnViewStatus.Visible = False
        frmStatusFormDisplay.Close()
        ToolStripStatusLabel1.Text = ""
        ToolStripStatusLabel2.Text = ""

CleanUp:
        Exit Sub

ErrorHandler:
        Call PCRM_Status_Handling_Module("Error at " & strErrorletter & " on clear btnCalendarRemoveDuplicates. Error: " & Err.Description, True, Nothing)
        Resume CleanUp
    End Sub

    ''' <summary>
    ''' Reopens the status window. A window the user has closed is disposed, so a new instance is
    ''' created before Show and BringToFront.
    ''' </summary>
    Private Sub btnViewStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewStatus.Click
        If frmStatusFormDisplay.IsDisposed Then frmStatusFormDisplay = New frmStatusForm
        frmStatusFormDisplay.Show()
        frmStatusFormDisplay.BringToFront()
    End Sub

    ''' <summary>
    ''' Clears billing information from the meetings and calls folder of each checked user through
    ''' Clean_BillingInformation_From_Outlook_Folder. The confirmation, session start and error flow
    ''' match the other handlers.
    ''' </summary>
    Private Sub ResetCalTags_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetCalTags.Click
        ' This routine will scan for all the UserDefined Properties for the Billing Information.
        ' If found, it will reset their value back to Undefined (not set)
        On Error GoTo ErrorHandler

        Dim iAnswer As Microsoft.VisualBasic.MsgBoxResult
        iAnswer = MsgBox("Do you want to clear the billing information for all the items in the Outlook Calendar Folder for the selected users?", MsgBoxStyle.YesNoCancel)
        If iAnswer = MsgBoxResult.Yes Then
        Else
            GoTo CleanUp
        End If

        If ListUsers.CheckedItems.Count = 0 Then MsgBox("Please select a user.") : Exit Sub

        ' cycle through the users.
        Dim objItem As ListViewItem
        Dim strErrorletter As String
        For Each objItem In ListUsers.CheckedItems
            strErrorletter = "10001"
            If Not Start_RDO_Session(User_Database_Settings(objItem.Tag).strProfileName, User_Database_Settings(objItem.Tag).strProfilePassword, User_Database_Settings(objItem.Tag).strExchangeUserName, _
            User_Database_Settings(objItem.Tag).strExchangeServerName, User_Database_Settings(objItem.Tag).strExchangePassword, _
            User_Database_Settings(objItem.Tag).iOutlookOrExchange) Then
                MsgBox("Failed to start Mapi Interface. Error has been logged into the processing log. Exiting.")
                Exit Sub
            End If
            strErrorletter = "10002"


            If Not (frmStatusFormDisplay Is Nothing) Then frmStatusFormDisplay.Close()
            frmStatusFormDisplay = New frmStatusForm
            frmStatusFormDisplay.Show()
            btnViewStatus.Show()
            frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Changing User: " & User_Database_Settings(objItem.Tag).strACTUsername
            ToolStripStatusLabel1.Text = "Changing Billing on Calendar."
            ' Users with an empty strCalendar_Index_Database still get a session and a status
            ' window, but their calendar is not cleaned.
            If Len(User_Database_Settings(objItem.Tag).strCalendar_Index_Database) > 0 Then

                ToolStripStatusLabel1.Text = "Billing Calendar Cleaning."


                frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Billing Calendar Cleaning."

                ' Start by removing the calendar Billing Information.
                Call Clean_BillingInformation_From_Outlook_Folder(User_Database_Settings(objItem.Tag).strMeetingsCallsFolderEntryID, User_Database_Settings(objItem.Tag).strMeetingsCallsFolderStoreID, ToolStripStatusLabel1.Text)

            End If


        Next


        frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Billing Clean Done"
        frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Billing Clean Done"
        MsgBox("Outlook Calendar cleaning of Billing Field Done.")
        btnViewStatus.Visible = False
        frmStatusFormDisplay.Close()
        ToolStripStatusLabel1.Text = ""
        ToolStripStatusLabel2.Text = ""

CleanUp:
        Exit Sub

ErrorHandler:
        ' Logs the phase marker with the error and resumes at CleanUp, so users not yet processed
        ' keep their billing data.
        Call PCRM_Status_Handling_Module("Error at " & strErrorletter & " on Clean Billing for All Calendar Items. Error: " & Err.Description, True, Nothing)
        Resume CleanUp
    End Sub

End Class
