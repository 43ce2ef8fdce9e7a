''' <summary>
''' Looks up each listed user's default Inbox and Sent Items folders through a Redemption session
''' and saves them in the EmailSettings table. Each row is paired with its settings entry by
''' comparing iIndexID to item 1 of the row's coded Tag. Column 1 of the row records how far the
''' user got: "User not enabled", then "Failed to log in", then either the two folder names or the
''' error text. RDOSession is opened again for each user, so folders are read from that user's own
''' profile.
''' </summary>
Public Class frmEmailRetrieveDefaultsForAll

    ''' <summary>
    ''' For each listed user, logs on with that user's Outlook or Exchange settings and stores the
    ''' default Inbox and Sent Items folders in the user's EmailSettings row.
    ''' </summary>
    Private Sub btnRetrieve_Click(sender As Object, e As EventArgs) Handles btnRetrieve.Click
        Dim objUser As ListViewItem
        Dim iUser As Integer
        Dim Inbox_Folder As Redemption.RDOFolder
        Dim SentItems_Folder As Redemption.RDOFolder
        Dim rs As ADODB.Recordset

        ' This must run first, because the loop reads User_Database_Settings and
        ' Total_User_Database_Settings.
        Populate_User_Settings_Array_With_Folder_Info_Only()
        For Each objUser In ListUsers.Items
            ' Pads the row so that SubItems(1) exists. A row with only its text gets one empty
            ' sub-item.
            Do While objUser.SubItems.Count < 2
                objUser.SubItems.Add("")
            Loop
            ' This text stays only when no settings entry matches the row's Tag.
            objUser.SubItems(1).Text = "User not enabled"
            For iUser = 0 To Total_User_Database_Settings - 1
                With User_Database_Settings(iUser)
                    If CStr(.iIndexID) <> Get_Item_From_Coded_String(CStr(objUser.Tag), 1) Then Continue For
                    objUser.SubItems(1).Text = "Failed to log in"
                    ' When the session fails, "Failed to log in" stays and the loop moves on to
                    ' the next settings entry.
                    If Not Start_RDO_Session(.strProfileName, .strProfilePassword, .strExchangeUserName, .strExchangeServerName, .strExchangePassword, .iOutlookOrExchange) Then Continue For
                    Try
                        Inbox_Folder = RDOSession.Stores.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderInbox)
                        SentItems_Folder = RDOSession.Stores.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderSentMail)
                        rs = New ADODB.Recordset
                        Open_Records("Select * from EmailSettings where (UserID = " & .iIndexID & ");", ADODB.CursorLocationEnum.adUseClient, "Retrieve Defaults For All", rs)
                        ' EOF on the query means the user has no row yet, so a new row is inserted
                        ' with UserID set. Otherwise the fields of the first matching row are
                        ' overwritten.
                        If rs.EOF Then
                            rs.AddNew()
                            rs.Fields("UserID").Value = .iIndexID
                        End If
                        rs.Fields("EmailInboxName").Value = Inbox_Folder.Name
                        rs.Fields("EmailInboxEntryID").Value = Inbox_Folder.EntryID
                        rs.Fields("EmailInboxStoreID").Value = Inbox_Folder.StoreID
                        rs.Fields("InboxStoreName").Value = Inbox_Folder.Parent.Store.Name
                        rs.Fields("EmailSentItemsName").Value = SentItems_Folder.Name
                        rs.Fields("EmailSentItemsEntryID").Value = SentItems_Folder.EntryID
                        rs.Fields("EmailSentItemsStoreID").Value = SentItems_Folder.StoreID
                        rs.Fields("SentItemsStoreName").Value = SentItems_Folder.Parent.Store.Name
                        rs.Update()
                        Close_Records(rs)
                        objUser.SubItems(1).Text = Inbox_Folder.Name & ", " & SentItems_Folder.Name
                    Catch ex As Exception
                        ' A failure while reading either folder or writing the record is shown in
                        ' the row instead of stopping the remaining users.
                        objUser.SubItems(1).Text = "Error: " & ex.Message
                    End Try
                End With
            Next
            ' Runs once per user so that the status column repaints during the loop.
            Application.DoEvents()
        Next
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
