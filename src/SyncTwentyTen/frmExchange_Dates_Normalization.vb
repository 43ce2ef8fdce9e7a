''' <summary>
''' For each checked user, the form finds that user's row in the Users table. For each ticked folder
''' kind, it rewrites the Outlook_Update_Date column of that user's index table with each item's
''' LastModificationTime, read through an RDO session. Button1_Click owns the Users recordset and
''' drives the loop. Normalize_Folder_And_Database starts a session as the user, then walks one
''' index table row by row. Both rely on Open_Records and Close_Records, and the shared RDOSession
''' that Start_RDO_Session sets up must exist before items are fetched.
''' </summary>
Public Class frmExchange_Dates_Normalization


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim lstCurrentUser As ListViewItem
        Dim rstUsers As New ADODB.Recordset
        Dim strFilter As String

        If ListUsers.CheckedItems.Count = 0 Then
            MsgBox("You must have at least one user checked.")
            Exit Sub
        End If

        If Open_Records("Users", ADODB.CursorTypeEnum.adOpenStatic, "Copy Exchange Data 1", rstUsers) < 0 Then
            MsgBox("Failed to open user database.")
            Exit Sub
        End If

        ' ****** NOW SYNC
        For Each lstCurrentUser In ListUsers.CheckedItems

            With rstUsers
                ' Find searches forward from the current row, so rewinding first lets each user be
                ' found wherever the previous Find left the cursor; on an empty recordset BOF is
                ' true and the rewind is skipped.
                If Not .BOF Then .MoveFirst()

                ' The user ID is the first item of the list item's coded Tag, so a Tag whose first
                ' item is 12 gives the filter "[ID] = 12".
                strFilter = "[ID] = " & Get_Item_From_Coded_String(lstCurrentUser.Tag, 1)

                .Find(strFilter)

                ' EOF after Find means no row matched, and this user is passed over without a
                ' message.
                If .EOF Then
                    ' *** SHOULD NEVER HAPPEN
                Else
                    If chkContacts.Checked = True Then
                        ' Each ticked box makes a separate call, and each call starts a fresh
                        ' session for the same user.
                        Normalize_Folder_And_Database(.Fields("Contact_Folder_StoreID").Value,
                            "Contacts",
                            rstUsers.Fields("User_Contacts_Database").Value,
                            rstUsers)
                    End If

                    If chkCalendar.Checked = True Then
                        Normalize_Folder_And_Database(.Fields("Calendar_Folder_StoreID").Value,
                            "Calendar",
                            rstUsers.Fields("User_Activities_Database").Value,
                            rstUsers)
                    End If

                    If chkTasks.Checked = True Then
                        Normalize_Folder_And_Database(.Fields("Todo_Folder_StoreID").Value,
                            "Tasks",
                            rstUsers.Fields("User_Tasks_Database").Value,
                            rstUsers)
                    End If
                End If
            End With

        Next

        ' The Users recordset stays open across all users and is closed once here.
        Close_Records(rstUsers)

        MsgBox("All Indexing Date Normalization Done.")

    End Sub


    ''' <summary>
    ''' Returns False when the user's session cannot be started; the caller ignores the result.
    ''' </summary>
    Public Function Normalize_Folder_And_Database(ByVal strSourceStoreID As String,
        ByVal strBaseFolderName As String,
        ByVal strIndexDatabase As String,
        ByRef rstUserRecord As ADODB.Recordset) As Boolean

        Dim rstIndexes As New ADODB.Recordset
        Dim strCurrentUser As String
        Dim strSourceEntryID As String
        Dim objOutlookItem As Object
        Dim lngOutlookIndex As Integer
        Dim lngIndexCount As Integer

        strCurrentUser = rstUserRecord.Fields("Username").Value

        ' *** NOW RESTART EXCHANGE AS THAT PERSON.
        If Start_RDO_Session(rstUserRecord.Fields("Outlook_Profile_Name").Value,
                rstUserRecord.Fields("Outlook_Profile_Password").Value,
                rstUserRecord.Fields("Exchange_Server_MailboxName").Value,
                rstUserRecord.Fields("Exchange_Server_Name").Value,
                rstUserRecord.Fields("Exchange_Server_Password").Value,
                rstUserRecord.Fields("Outlook_OR_Exchange").Value) = False Then
            MsgBox("Failed to Start RDO Session for User: " & rstUserRecord.Fields("UserName").Value & " . Skipping user.")
            Return False
        End If

        ' ****** OPEN RECORDSET
        If Open_Records(strIndexDatabase, ADODB.CursorTypeEnum.adOpenStatic,
                        "Normalize folder and database",
                        rstIndexes) < 0 Then
            MsgBox("Failed to open index database for " & strCurrentUser)
            Exit Function
        End If

        ' The count only feeds the progress text.
        lngIndexCount = rstIndexes.RecordCount

        While rstIndexes.EOF = False

            ' The counter rises before the row is processed, so progress is 1-based.
            lngOutlookIndex += 1

            Try
                ' *** NOTE: We get all items here even if they are not the proper class, because not every user will always have the same item type in
                ' *** a particular folder.
                strSourceEntryID = Trim(rstIndexes.Fields("Outlook_EntryID").Value)
                ' The item is looked up by its stored entry ID within the folder's store.
                objOutlookItem = RDOSession.GetMessageFromID(strSourceEntryID, strSourceStoreID)

                rstIndexes.Fields("Outlook_Update_Date").Value = objOutlookItem.LastModificationTime

                ' Each row is saved as soon as its date is set.
                rstIndexes.Update()

            Catch ex As Exception
                ' *** Just means record not found.
                Err.Clear()
            End Try

            ' The cursor always advances, so an item that cannot be read leaves its row unchanged
            ' and the loop carries on.
            rstIndexes.MoveNext()

            ' Progress refreshes every tenth row, for example "10/250", and DoEvents keeps the
            ' form responsive during long tables.
            If lngOutlookIndex Mod 10 = 0 Then
                ToolStripStatusLabel1.Text = "Normalizing " & strIndexDatabase & " " & lngOutlookIndex & "/" & lngIndexCount
                Application.DoEvents()
            End If

        End While

        ' *** To make sure we get the next users records from the server.
        rstIndexes.Requery()

        Close_Records(rstIndexes)

    End Function

    Private Sub frmExchange_Dates_Normalization_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub
End Class
