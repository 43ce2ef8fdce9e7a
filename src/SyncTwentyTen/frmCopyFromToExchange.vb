' Copies the items of one Outlook or Exchange folder into another through a Redemption RDO
' session. Two picker handlers each open a session with the connection settings held on
' frmMainInterface, let the user choose a folder, and store its name, EntryID and StoreID in this
' form's text boxes. The copy handler opens a session again, rebuilds both folders from those
' stored IDs, and copies the source items one at a time. Both folders must therefore be picked
' before copying, since those text boxes are the only state passed between the handlers.
Imports Redemption

Public Class frmCopyFromToExchange

    ''' <summary>
    ''' Picks the source folder and records its identifiers for the copy handler. After On Error is
    ''' set, any runtime error jumps to Error_Handler, which shows a message and resumes at
    ''' EndProcess so the status label is still cleared.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim objFolder As Redemption.RDOFolder
        Dim strErrorProcessingCode As String = ""
        Dim lngErrorNumber As Integer = 0
        Dim strErrorDesc As String = ""

        On Error GoTo Error_Handler

        ' The license is checked before any session is opened, so an expired license leaves the
        ' stored folder fields unchanged.
        If bolValidLicense = False Then
            MsgBox("License has expired.")
            Exit Sub
        End If

        ' The session start is logged only when iDB_Login_And_Database is set.
        If DB_Level.iDB_Login_And_Database = True Then
            PCRM_Status_Handling_Module("Starting RDO Session. 001", True, 0)
        End If

        Dim bolUseExtendedMapiCode As Boolean = False
        'Start Exchange Connectivity
        ToolStripStatusLabel1.Text = "Starting Exchange/Outlook Session"
        ' SelectedIndex picks the connection mode passed to the session, while the failure message
        ' below compares the combo's text with "Outlook".
        If Not Start_RDO_Session(frmMainInterface.txtOutlookProfile.Text, frmMainInterface.txtUserProfilePassword.Text, frmMainInterface.txtExchangeMailbox.Text, frmMainInterface.txtExchangeServerName.Text, frmMainInterface.txtExchangePassword.Text, frmMainInterface.ComboOutlookOrExchange.SelectedIndex) Then

            If frmMainInterface.ComboOutlookOrExchange.Text = "Outlook" Then
                MsgBox("Failed to Start Outlook. Either Outlook is not installed or your messaging libraries are not functioning. For more details on this error, refer to the processing log.")
            Else
                MsgBox("Failed to Start the Exchange Connector. This could be caused by one of the reasons below:" & vbNewLine & _
                        "    1- Your messaging (MAPI) libraries are not functioning." & vbNewLine & _
                        "    2- The Exchange Mailbox does not exist." & vbNewLine & _
                        "    3- You do not have permissions to access Exchange." & vbNewLine & vbNewLine & _
                        "Please use the test mechanism to ensure that you can successfully access the Exchange mailbox and then set all the correct permissions.")
            End If
        Else
            ' This code goes into the error message, so a failure can be traced to this step.
            strErrorProcessingCode = "CTFLD 002"
            ToolStripStatusLabel1.Text = "Select From Folder"
            ' DoEvents lets the status label repaint before the modal folder picker blocks the UI
            ' thread.
            System.Windows.Forms.Application.DoEvents()

            ' Passing Me makes this form the owner of the picker dialog.
            objFolder = RDOSession.PickFolder(, "Select a Folder", Me)

            ' An error recorded here is written to the processing log rather than shown, and the
            ' handler exits without touching the text boxes, so any earlier pick stays in place.
            If Err.Number <> 0 Then
                PCRM_Status_Handling_Module("Error on Folder Selection . Error: " & Err.Description, True, 0)
                Err.Clear()
                objFolder = Nothing
                Exit Sub
            End If

            ' EntryID and StoreID together let the copy handler find this folder again through
            ' GetFolderFromID; the name is only for display.
            txtFromExchange.Text = objFolder.Name
            txtFromExchangeEntryID.Text = objFolder.EntryID
            txtFromExchangeStoreID.Text = objFolder.StoreID

        End If

EndProcess:
        ToolStripStatusLabel1.Text = ""
        Exit Sub

Error_Handler:
        strErrorDesc = Err.Description
        lngErrorNumber = Err.Number
        MsgBox("Error on Selecting From Folder at " & strErrorProcessingCode & "Failed retrieving From folder. Error: " & Err.Description)
        Resume EndProcess
    End Sub

    ''' <summary>
    ''' Follows the same flow as the source picker but fills the destination fields, and it does not
    ''' log the session start.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim objFolder As Redemption.RDOFolder = Nothing
        Dim strErrorProcessingCode As String = ""
        Dim lngErrorNumber As Integer = 0
        Dim strErrorDesc As String = ""

        On Error GoTo Error_Handler

        If bolValidLicense = False Then
            MsgBox("License has expired.")
            Exit Sub
        End If


        Dim bolUseExtendedMapiCode As Boolean = False
        'Start Exchange Connectivity
        ToolStripStatusLabel1.Text = "Starting Exchange/Outlook Session"
        If Not Start_RDO_Session(frmMainInterface.txtOutlookProfile.Text, frmMainInterface.txtUserProfilePassword.Text, frmMainInterface.txtExchangeMailbox.Text, frmMainInterface.txtExchangeServerName.Text, frmMainInterface.txtExchangePassword.Text, frmMainInterface.ComboOutlookOrExchange.SelectedIndex) Then

            If frmMainInterface.ComboOutlookOrExchange.Text = "Outlook" Then
                MsgBox("Failed to Start Outlook. Either Outlook is not installed or your messaging libraries are not functioning. For more details on this error, refer to the processing log.")
            Else
                MsgBox("Failed to Start the Exchange Connector. This could be caused by one of the reasons below:" & vbNewLine & _
                        "    1- Your messaging (MAPI) libraries are not functioning." & vbNewLine & _
                        "    2- The Exchange Mailbox does not exist." & vbNewLine & _
                        "    3- You do not have permissions to access Exchange." & vbNewLine & vbNewLine & _
                        "Please use the test mechanism to ensure that you can successfully access the Exchange mailbox and then set all the correct permissions.")
            End If
        Else
            strErrorProcessingCode = "CTFLD 002"
            ToolStripStatusLabel1.Text = "Select To Folder"
            System.Windows.Forms.Application.DoEvents()
            objFolder = RDOSession.PickFolder(, "Select a Folder", Me)
            If Err.Number <> 0 Then
                PCRM_Status_Handling_Module("Error on Folder Selection . Error: " & Err.Description, True, 0)
                Err.Clear()
                objFolder = Nothing
                Exit Sub
            End If

            txtToExchange.Text = objFolder.Name
            txtToExchangeEntryID.Text = objFolder.EntryID
            txtToExchangeStoreID.Text = objFolder.StoreID

        End If
EndProcess:
        ToolStripStatusLabel1.Text = ""
        Exit Sub

Error_Handler:
        strErrorDesc = Err.Description
        lngErrorNumber = Err.Number
        MsgBox("Error on Selecting From Folder at " & strErrorProcessingCode & "Failed retrieving From folder. Error: " & Err.Description)
        Resume EndProcess
    End Sub

    ''' <summary>
    ''' Copies the items of the source folder into the destination. It uses Try blocks instead of On
    ''' Error, so a failure outside those blocks propagates out of the handler.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim objFromFolder, objToFolder As Redemption.RDOFolder
        Dim lngCounter As Integer
        Dim lngTotalItems As Integer

        ToolStripStatusLabel1.Text = "Starting Exchange/Outlook Session"
        If Not Start_RDO_Session(frmMainInterface.txtOutlookProfile.Text, frmMainInterface.txtUserProfilePassword.Text, frmMainInterface.txtExchangeMailbox.Text, frmMainInterface.txtExchangeServerName.Text, frmMainInterface.txtExchangePassword.Text, frmMainInterface.ComboOutlookOrExchange.SelectedIndex) Then

            If frmMainInterface.ComboOutlookOrExchange.Text = "Outlook" Then
                MsgBox("Failed to Start Outlook. Either Outlook is not installed or your messaging libraries are not functioning. For more details on this error, refer to the processing log.")
            Else
                MsgBox("Failed to Start the Exchange Connector. This could be caused by one of the reasons below:" & vbNewLine & _
                        "    1- Your messaging (MAPI) libraries are not functioning." & vbNewLine & _
                        "    2- The Exchange Mailbox does not exist." & vbNewLine & _
                        "    3- You do not have permissions to access Exchange." & vbNewLine & vbNewLine & _
                        "Please use the test mechanism to ensure that you can successfully access the Exchange mailbox and then set all the correct permissions.")
            End If
            ' The handler stops here because both folders can only be resolved through the
            ' session.
            Exit Sub
        End If

        'Obtain the folder IDs
        Try
            ' Empty or stale ID text makes this call throw; the user sees the message and nothing
            ' is copied.
            objFromFolder = RDOSession.GetFolderFromID(txtFromExchangeEntryID.Text, txtFromExchangeStoreID.Text)
        Catch ex As Exception
            MsgBox("Error on retrieving source folder: " & Err.Description)
            Err.Clear()
            Exit Sub
        End Try

        Try
            objToFolder = RDOSession.GetFolderFromID(txtToExchangeEntryID.Text, txtToExchangeStoreID.Text)
        Catch ex As Exception
            MsgBox("Error on retrieving Destination folder: " & Err.Description)
            Err.Clear()
            Exit Sub
        End Try

        'Start Copying items
        lngTotalItems = objFromFolder.Items.Count
        ' The collection is indexed from 1 up to its count, and that count is read once before
        ' copying starts.
        For lngCounter = 1 To lngTotalItems
            ' The folder type is read again for every item. Indices 0 and 1 copy in the same way,
            ' and index 2 copies nothing but still advances the progress count.
            Select Case ComboFolderType.SelectedIndex
                Case 0
                    Try
                        ' A failed copy of a single item is swallowed so the remaining items are
                        ' still copied. No count of failures is kept.
                        objFromFolder.Items.Item(lngCounter).CopyTo(objToFolder)
                    Catch ex As Exception
                        Err.Clear()
                    End Try
                Case 1
                    Try
                        objFromFolder.Items.Item(lngCounter).CopyTo(objToFolder)
                    Catch ex As Exception
                        Err.Clear()
                    End Try
                Case 2

            End Select
            ' The label is updated on every tenth item to limit repainting. For example, with 25
            ' items it shows 10/25 and then 20/25, and "Copying Done!" replaces it at the end.
            If lngCounter Mod 10 = 0 Then
                ToolStripStatusLabel1.Text = "Copying: " & lngCounter & "/" & lngTotalItems
                System.Windows.Forms.Application.DoEvents()
            End If
        Next
        ToolStripStatusLabel1.Text = "Copying Done!"

    End Sub

    Private Sub frmCopyFromToExchange_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Selects the first folder type by default, so copying runs without the user choosing one.
        ComboFolderType.SelectedIndex = 0
    End Sub
End Class
