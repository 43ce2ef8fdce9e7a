''' <summary>
''' Lets the user pick a mail folder through a Redemption RDO session, then deletes every item and
''' subfolder inside it. The first button's handler opens the session, shows the folder picker and
''' stores the chosen folder's name, EntryID and StoreID in text boxes. The third button's handler
''' reopens the session, reads those two IDs back to find the same folder, and deletes its items and
''' then its subfolders from the highest index down. Failed deletions are counted and reported once
''' at the end.
''' </summary>
Public Class frmClearItemsInFolder
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim RDOSourceRoot As Redemption.RDOFolder
        Dim progStep As String = ""
        Dim strTextError As String = ""
        Dim CFRet As Boolean
        Dim freeRunningLooper As Boolean = True
        On Error GoTo TheError

        ' A licence flag of zero stops the handler before any session is opened.
        If bolValidLicense = 0 Then
            MsgBox("License has expired.")
            Exit Sub
        End If

        'Check for DB, Exchange & Outlook availability
        If DB_Level.iDB_Login_And_Database Then
            PCRM_Status_Handling_Module("Starting RDO Session. 001", True, 0)
        End If
        CFRet = False
        ' A return of zero from Start_RDO_Session means failure. The transport is the combo box
        ' index cast to Transport_Options, and the combo text picks which failure message is
        ' shown.
        If Start_RDO_Session(frmMainInterface.txtOutlookProfile.Text, frmMainInterface.txtUserProfilePassword.Text, frmMainInterface.txtExchangeMailbox.Text, frmMainInterface.txtExchangeServerName.Text, frmMainInterface.txtExchangePassword.Text, CType(frmMainInterface.ComboOutlookOrExchange.SelectedIndex, Transport_Options)) = 0 Then
            If frmMainInterface.ComboOutlookOrExchange.Text = "Outlook" Then
                MsgBox("Failed to Start Outlook. Either Outlook is not installed or your messaging libraries are not functioning. For more details on this error, refer to the processing log.")
            Else
                MsgBox("Failed to Start the Exchange Connector. This could be caused by one of the reasons below:" & vbCrLf &
                        "    1- Your messaging (MAPI) libraries are not functioning." & vbCrLf &
                        "    2- The Exchange Mailbox does not exist." & vbCrLf &
                        "    3- You do not have permissions to access Exchange." & vbCrLf & vbCrLf &
                        "Please use the test mechanism to ensure that you can successfully access the " &
                        "Exchange mailbox and then set all the correct permissions.")
            End If
            Exit Sub
        End If

        ' progStep records where the routine is, so the message under TheError can name the step
        ' that failed.
        progStep = "CTFLD 002"
        ' Lets pending window messages run before the folder picker dialog opens.
        Application.DoEvents()
        RDOSourceRoot = RDOSession.PickFolder(, "Select a Folder", Me)
        If Err.Number Then
            PCRM_Status_Handling_Module("Error on Folder Selection . Error: " & Err.Description, True, 0)
            Err.Clear()
            RDOSourceRoot = Nothing
        Else
            ' These text boxes are the only link to the clear handler, which reads EntryID and
            ' StoreID back from them.
            txtFromExchange.Text = RDOSourceRoot.Name
            txtEntryID.Text = RDOSourceRoot.EntryID
            txtStoreID.Text = RDOSourceRoot.StoreID
        End If
TheExit:
        Exit Sub
TheError:
        ' Resume TheExit clears the error state and leaves through the normal exit.
        MsgBox("Error on Selecting From Folder at " & progStep & "Failed retrieving From folder. Error: " & Err.Description)
        Resume TheExit
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim oFolder As Redemption.RDOFolder
        Dim maxMails As Integer
        Dim ii As Integer
        Dim failCount As Integer = 0

        If Start_RDO_Session(frmMainInterface.txtOutlookProfile.Text, frmMainInterface.txtUserProfilePassword.Text, frmMainInterface.txtExchangeMailbox.Text, frmMainInterface.txtExchangeServerName.Text, frmMainInterface.txtExchangePassword.Text, CType(frmMainInterface.ComboOutlookOrExchange.SelectedIndex, Transport_Options)) = 0 Then
            If frmMainInterface.ComboOutlookOrExchange.Text = "Outlook" Then
                MsgBox("Failed to Start Outlook. Either Outlook is not installed or your messaging libraries are not functioning. For more details on this error, refer to the processing log.")
            Else
                MsgBox("Failed to Start the Exchange Connector. This could be caused by one of the reasons below:" & vbCrLf &
                        "    1- Your messaging (MAPI) libraries are not functioning." & vbCrLf &
                        "    2- The Exchange Mailbox does not exist." & vbCrLf &
                        "    3- You do not have permissions to access Exchange." & vbCrLf & vbCrLf &
                        "Please use the test mechanism to ensure that you can successfully access the " &
                        "Exchange mailbox and then set all the correct permissions.")
            End If
            Exit Sub
        End If


        Try
            ' Finds the folder again from the IDs saved when it was picked, so the picker must
            ' have been used first.
            oFolder = RDOSession.GetFolderFromID(txtEntryID.Text, txtStoreID.Text)
        Catch ex As Exception
            MsgBox("Error on retrieving source folder: " & Err.Description)
            Err.Clear()
            Exit Sub
        End Try

        ' The count is read once and the loop runs downward. Deleting item ii then leaves items 1
        ' to ii-1 where they are. With 3 items the deletes go to 3, 2 and 1, whereas going upward
        ' would skip items as later ones move down.
        maxMails = oFolder.Items.Count
        For ii = maxMails To 1 Step -1
            Try
                ' A failed delete is counted and the item stays in place; the loop still moves
                ' on to the next lower index.
                oFolder.Items.Item(ii).Delete()
            Catch ex As Exception
                failCount += 1
                Err.Clear()
            End Try
            ' Progress is shown only on multiples of five. With 12 items, the label updates at 10
            ' and 5, and DoEvents keeps the form responsive between those updates.
            If ii Mod 5 = 0 Then
                ToolStripStatusLabel1.Text = "Clearing Items " & ii & "/" & maxMails
                Application.DoEvents()
            End If
        Next

        ' Subfolders are deleted after the items, again from the highest index down, and their
        ' failures add to the same counter.
        maxMails = oFolder.Folders.Count
        For ii = maxMails To 1 Step -1
            Try
                oFolder.Folders.Item(ii).Delete()
            Catch ex As Exception
                failCount += 1
                Err.Clear()
            End Try
            If ii Mod 5 = 0 Then
                ToolStripStatusLabel1.Text = "Clearing Folders " & ii & "/" & maxMails
                Application.DoEvents()
            End If
        Next

        ToolStripStatusLabel1.Text = "Clearing Done"
        ' failCount sums failed item and folder deletions, so the message does not tell them
        ' apart.
        If failCount > 0 Then
            MsgBox(failCount & " Items or Folders could not be deleted from folder: " & txtFromExchange.Text)
        Else
            MsgBox("All Items and Folders cleared from folder: " & txtFromExchange.Text)
        End If
        ' The status label is cleared only after the user closes the message box.
        ToolStripStatusLabel1.Text = ""
    End Sub
End Class
