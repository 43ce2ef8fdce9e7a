' Lets the user pick a mail folder through an RDO session and then delete it. Button1 checks the
' license, starts the session from the settings on frmMainInterface, shows the folder picker and
' stores the folder's name, EntryID and StoreID in text boxes. Button3 relies on those stored IDs:
' it asks for confirmation, starts the session again, looks the folder up through
' GlobalVariables.RDOSession and deletes it. Both handlers depend on Start_RDO_Session leaving
' that shared session ready.
Option Explicit On
Imports System.Windows.Forms

Public Class frmDeleteOutlookExchangeFolder

    ''' <summary>
    ''' Fills the folder fields that Button3 later reads; any error not handled inline jumps to
    ''' PROC_ERR, which shows a message with the last step marker and exits.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        Dim oFromFolder As Redemption.RDOFolder
        Dim strConnectionString As String = ""
        Dim strSQL As String = ""
        Dim pathStatistics As Boolean
        Dim strLineNumber As String
        Dim boolNoThreading As Boolean
        boolNoThreading = True
        On Error GoTo PROC_ERR
        ' Stops before any mail session is started when the license flag is off.
        If GlobalVariables.bolValidLicense = False Then
            MsgBox("License has expired.")
            Exit Sub
        End If
        ' The session start is logged only when the login-and-database option is on.
        If GlobalVariables.DB_Level.iDB_Login_And_Database = True Then Database_Access_Routines.PCRM_Status_Handling_Module("Starting RDO Session. 001", True, 0)
        pathStatistics = False
        ' SelectedIndex is cast straight to Transport_Options, so the combo's item order must
        ' match that enum's order.
        If Outlook_Modules.Start_RDO_Session(frmMainInterface.txtOutlookProfile.Text, frmMainInterface.txtUserProfilePassword.Text, frmMainInterface.txtExchangeMailbox.Text, frmMainInterface.txtExchangeServerName.Text, frmMainInterface.txtExchangePassword.Text, CType(frmMainInterface.ComboOutlookOrExchange.SelectedIndex, GlobalVariables.Transport_Options)) = False Then
            ' The message is chosen by the combo's text, not by its index.
            If frmMainInterface.ComboOutlookOrExchange.Text = "Outlook" Then
                MsgBox("Failed to Start Outlook. Either Outlook is not installed or your messaging libraries are not functioning. For more details on this error, refer to the processing log.")
            Else
                MsgBox("Failed to Start the Exchange Connector. This could be caused by one of the reasons below:" & Chr(13) & Chr(10) & _
                      "    1- Your messaging (MAPI) libraries are not functioning." & Chr(13) & Chr(10) & _
                      "    2- The Exchange Mailbox does not exist." & Chr(13) & Chr(10) & _
                      "    3- You do not have permissions to access Exchange." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                      "Please use the test mechanism to ensure that you can successfully access the Exchange mailbox and then set all the correct permissions.")
            End If
            Exit Sub
        End If
        ' Step marker shown by PROC_ERR so the error message says where the failure happened.
        strLineNumber = "CTFLD 002"
        ' Processes pending UI messages before the modal picker opens.
        System.Windows.Forms.Application.DoEvents()
        ' The form is passed as the picker's parent window; the first optional argument is left
        ' out.
        oFromFolder = GlobalVariables.RDOSession.PickFolder(, "Select a Folder", Me)
        If Err.Number <> 0 Then
            PCRM_Status_Handling_Module("Error on Folder Selection . Error: " & Err.Description, True, 0)
            Err.Clear()
            oFromFolder = Nothing
            Exit Sub
        End If
        Me.txtFromExchange.Text = oFromFolder.Name
        ' EntryID together with StoreID is what Button3 uses to find this folder again; the name
        ' is for display only.
        Me.txtEntryID.Text = oFromFolder.EntryID
        Me.txtStoreID.Text = oFromFolder.StoreID
PROC_EXIT:
        Exit Sub
PROC_ERR:
        MsgBox("Error on Selecting From Folder at " & strLineNumber & "Failed retrieving From folder. Error: " & Err.Description)
        Resume PROC_EXIT
    End Sub


    Private Sub Button3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button3.Click
        Dim oFolder As Redemption.RDOFolder
        ' Only EntryID is checked; StoreID is expected to have been filled alongside it by
        ' Button1.
        If txtEntryID.Text = "" Then
            MsgBox("You must first select the folder to delete.")
            Exit Sub
        End If
        Dim respMsgBox As MsgBoxResult = MsgBox("This action will delete everything there is in folder: " & txtFromExchange.Text & ". Do you want to continue?", MsgBoxStyle.YesNoCancel)
        ' Both No and Cancel abort, so only Yes goes on to the deletion.
        If respMsgBox = vbCancel Or respMsgBox = vbNo Then
            Exit Sub
        End If
        ' The lookup below goes through GlobalVariables.RDOSession, so the session is started here
        ' before the stored IDs are used.
        If Outlook_Modules.Start_RDO_Session(frmMainInterface.txtOutlookProfile.Text, frmMainInterface.txtUserProfilePassword.Text, frmMainInterface.txtExchangeMailbox.Text, frmMainInterface.txtExchangePassword.Text, frmMainInterface.txtExchangeServerName.Text, CType(frmMainInterface.ComboOutlookOrExchange.SelectedIndex, GlobalVariables.Transport_Options)) = False Then
            If frmMainInterface.ComboOutlookOrExchange.Text = "Outlook" Then
                MsgBox("Failed to Start Outlook. Either Outlook is not installed or your messaging libraries are not functioning. For more details on this error, refer to the processing log.")
            Else
                MsgBox("Failed to Start the Exchange Connector. This could be caused by one of the reasons below:" & Chr(13) & Chr(10) & _
                      "    1- Your messaging (MAPI) libraries are not functioning." & Chr(13) & Chr(10) & _
                      "    2- The Exchange Mailbox does not exist." & Chr(13) & Chr(10) & _
                      "    3- You do not have permissions to access Exchange." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                      "Please use the test mechanism to ensure that you can successfully access the Exchange mailbox and then set all the correct permissions.")
            End If
            Exit Sub
        End If
        Try
            ' A lookup failure ends the handler before anything is deleted.
            oFolder = CType(GlobalVariables.RDOSession.GetFolderFromID(txtEntryID.Text, txtStoreID.Text), Redemption.RDOFolder)
        Catch ex As Exception
            ' Err.Description is filled from the caught exception, so it carries that exception's
            ' message.
            MsgBox("Error on retrieving folder to Delete: " & Err.Description)
            Err.Clear()
            Exit Sub
        End Try
        Try
            ' The confirmation above is the only check the user gets before this call.
            oFolder.Delete()
            MsgBox("Delete Succeeded")
        Catch ex As Exception
            MsgBox("Error on deletion of folder. Error: " & Err.Description)
            Err.Clear()
            Exit Sub
        End Try

    End Sub
End Class
