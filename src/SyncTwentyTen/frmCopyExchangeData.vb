''' <summary>
''' Copies Outlook contact, calendar and task items for chosen users into new dated subfolders. On
''' load, the form copies the main interface's user list, with each item's tag and check state, and
''' sorts it by name. The copy button walks the checked users and finds each user's row in the Users
''' recordset by an ID decoded from the item tag. For each ticked folder type it calls
''' Copy_Items_From_Folder with that row's stored folder and store IDs. That function opens a
''' Redemption session from the row's profile fields, makes sure a "123SyncFolderCopy" folder exists
''' beside the source folder, picks an unused dated name under it and copies the source items there.
''' </summary>
Public Class frmCopyExchangeData

    Private Sub frmCopyExchangeData_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Any error jumps to L1, which reports it and resumes at L0, so the form still opens with
        ' the items added so far.
        On Error GoTo L1

        Dim x As Integer
        Dim ListAddItem As ListViewItem

        ListACTUsers.Items.Clear()

        ListACTUsers.Sorting = SortOrder.Ascending

        For x = 0 To frmMainInterface.ListUsers.Items.Count - 1

            ListAddItem = ListACTUsers.Items.Add(frmMainInterface.ListUsers.Items(x).Text)

            ' The tag must come across because the copy handler decodes the user's database ID
            ' from it.
            ListAddItem.Tag = frmMainInterface.ListUsers.Items(x).Tag

            ' Carrying the check state over keeps selections made on the main form.
            ListAddItem.Checked = frmMainInterface.ListUsers.Items(x).Checked

        Next

        ListACTUsers.Sorting = SortOrder.Ascending

        ' Calling Sort after the items are added makes sure the finished list is in ascending
        ' order.
        ListACTUsers.Sort()

L0:
        Exit Sub
L1:

        MsgBox("Error on load of frmCopyOutlookExchangeFolders. Error: " & Err.Description)

        Resume L0

    End Sub

    Private Sub CopyExchangeData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyExchangeData.Click

        Dim CurItem As ListViewItem
        Dim rst1 As New ADODB.Recordset
        Dim Filter As String
        ' This one recordset stays open for the whole run and is passed into every copy call,
        ' which reads that user's profile fields from its current row.
        If Open_Records("Users", ADODB.CursorLocationEnum.adUseClient, "Copy Exchange Data 1", rst1) < 0 Then
            MsgBox("Failed to open user database.")
            Exit Sub
        End If

        ' DoEvents below lets clicks through, so the button is disabled to block a second run;
        ' Finally re-enables it even if the loop throws.
        CopyExchangeData.Enabled = False
        Try
        For Each CurItem In ListACTUsers.CheckedItems

            ToolStripStatusLabel1.Text = "Processing " & CurItem.Text
            Application.DoEvents()

            With rst1

                ' Find searches forward from the current row, so rewinding lets each user's lookup
                ' cover the whole table; the BOF guard skips MoveFirst on an empty recordset.
                If Not .BOF Then .MoveFirst()
                ' The ID is whatever Get_Item_From_Coded_String returns for position 1 of the tag;
                ' a value of 42 gives the filter "[ID] = 42".
                Filter = "[ID] = " & Get_Item_From_Coded_String(CurItem.Tag, 1)
                .Find(Filter, , ADODB.SearchDirectionEnum.adSearchForward)
                ' EOF after Find means no row matched, so this user is skipped.
                If .EOF Then GoTo Next_CurItem
                ToolStripStatusLabel2.Text = "Copying Contacts"
                Application.DoEvents()
                If chkContacts.Checked = True Then
                    ' The result is ignored: the callee reports its own failures by message box,
                    ' and the loop carries on with the next folder type.
                    Copy_Items_From_Folder(.Fields("Contact_Folder_EntryID").Value, .Fields("Contact_Folder_StoreID").Value, "Contacts", rst1)
                End If

                ToolStripStatusLabel2.Text = "Copying Calendar"
                Application.DoEvents()
                If chkCalendar.Checked = True Then
                    Copy_Items_From_Folder(.Fields("Calendar_Folder_EntryID").Value, .Fields("Calendar_Folder_StoreID").Value, "Calendar", rst1)
                End If

                ToolStripStatusLabel2.Text = "Copying Tasks"
                Application.DoEvents()
                If chkTasks.Checked = True Then
                    Copy_Items_From_Folder(.Fields("Todo_Folder_EntryID").Value, .Fields("Todo_Folder_StoreID").Value, "Tasks", rst1)
                End If

Next_CurItem:
            End With
        Next
        Finally
            CopyExchangeData.Enabled = True
        End Try
        Close_Records(rst1)
        MsgBox("All Copy of Items has finished.")

        ToolStripStatusLabel1.Text = ""
        ToolStripStatusLabel2.Text = ""

        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Returns False after showing a message on each setup failure and True once the copy loop
    ''' ends; errors on single items are swallowed, so True does not mean every item was copied.
    ''' </summary>
    Function Copy_Items_From_Folder(strSourceEntryID As String, strSourceStoreID As String, strBaseFolderName As String, rstCurrentDBRecord As ADODB.Recordset) As Boolean

        Dim strUserName As String
        Dim SourceFolderParent As Redemption.RDOFolder
        Dim objSourceFolder As Redemption.RDOFolder
        Dim objDestinationFolder As Redemption.RDOFolder
        Dim objCopyFolder As Redemption.RDOFolder
        Dim index As Integer
        Dim SearchFolderName As String
        Dim strDestinationFolderName As String
        Dim FolderCounter As Integer

        strUserName = rstCurrentDBRecord.Fields("Username").Value
        With rstCurrentDBRecord
            ' A new session is started for each folder copied, using the current row's profile and
            ' server fields.
            If Start_RDO_Session(.Fields("Outlook_Profile_Name").Value, .Fields("Outlook_Profile_Password").Value, .Fields("Exchange_Server_MailboxName").Value, .Fields("Exchange_Server_Name").Value, .Fields("Exchange_Server_Password").Value, .Fields("Outlook_OR_Exchange").Value) = False Then
                MsgBox("Failed to Start RDO Session for User: " & .Fields("UserName").Value & " . Skipping user.")
                Copy_Items_From_Folder = False
                Exit Function
            End If

            FolderCounter = 1
            ' The name is the base, two-digit month, two-digit day, year and counter; for Calendar
            ' in month 3, day 7, the first candidate is "Calendar-03-07-" followed by the year and
            ' "-1".
            strDestinationFolderName = strBaseFolderName & "-" & Format(DatePart(DateInterval.Month, Now), "00") & "-" & Format(DatePart(DateInterval.Day, Now), "00") & "-" & DatePart(DateInterval.Year, Now) & "-" & FolderCounter

            Try

                objSourceFolder = RDOSession.GetFolderFromID(strSourceEntryID, strSourceStoreID)

                Try

                    SourceFolderParent = objSourceFolder.Parent

                    Try
                        ' A missing folder is handled on both paths: an exception here leads to
                        ' Add, and a Nothing result is caught by the check below.
                        objCopyFolder = SourceFolderParent.Folders.Item("123SyncFolderCopy")
                    Catch ex As Exception
                        Err.Clear()
                        Try
                            objCopyFolder = SourceFolderParent.Folders.Add("123SyncFolderCopy")
                        Catch exAdd As Exception
                            Err.Clear()
                            MsgBox("Cannot create 123SyncFolderCopy.")
                            Copy_Items_From_Folder = False
                            Exit Function
                        End Try
                    End Try

                    If objCopyFolder Is Nothing Then
                        Try
                            objCopyFolder = SourceFolderParent.Folders.Add("123SyncFolderCopy")
                        Catch ex As Exception
                            Err.Clear()
                            MsgBox("Cannot create 123SyncFolderCopy.")
                            Copy_Items_From_Folder = False
                            Exit Function
                        End Try
                    End If

' After each clash the scan restarts from the first subfolder, so the counter keeps rising until
' no existing name matches; if "-1" and "-2" exist, the new folder ends in "-3".
try_folder_name_again:
                    'Determine If Folder Name Is Valid
                    For index = 1 To objCopyFolder.Folders.Count

                        Try
                            ' A subfolder whose name cannot be read is treated as not matching.
                            SearchFolderName = objCopyFolder.Folders.Item(index).Name
                        Catch ex As Exception
                            Err.Clear()
                            GoTo not_a_match
                        End Try

                        If SearchFolderName = strDestinationFolderName Then

                            FolderCounter += 1
                            strDestinationFolderName = strBaseFolderName & "-" & Format(DatePart(DateInterval.Month, Now), "00") & "-" & Format(DatePart(DateInterval.Day, Now), "00") & "-" & DatePart(DateInterval.Year, Now) & "-" & FolderCounter
                            GoTo try_folder_name_again

                        End If
not_a_match:

                    Next

                    Try
                        objDestinationFolder = objCopyFolder.Folders.Add(strDestinationFolderName)
                        ' The count is read once, and items are copied rather than moved, so
                        ' source indexes stay valid through the loop.
                        Dim intItemCount As Integer = objSourceFolder.Items.Count
                        For index = 1 To intItemCount
                            Try
                                ' One failed item is cleared and skipped, so it does not stop the
                                ' rest of the folder.
                                objSourceFolder.Items.Item(index).CopyTo(objDestinationFolder)
                            Catch ex As Exception
                                Err.Clear()
                            End Try
                            ' Progress is shown only every tenth item to limit UI cost; 25 items
                            ' show "10/25" and "20/25".
                            If index Mod 10 = 0 Then
                                ToolStripStatusLabel2.Text = strUserName & ": " & strDestinationFolderName & " " & index & "/" & intItemCount
                                Application.DoEvents()
                            End If
                        Next
                    Catch ex As Exception
                        MsgBox("Failed to ADD destination Folder : " & strDestinationFolderName & " for user " & .Fields("Username").Value & ". Error: " & Err.Description)
                        Err.Clear()
                        Copy_Items_From_Folder = False
                        Exit Function
                    End Try

                Catch ex As Exception
                    MsgBox("Failed to retrieve Source Folder Parent for user " & .Fields("Username").Value)
                    Copy_Items_From_Folder = False
                    Exit Function
                End Try

            Catch ex As Exception
                MsgBox("Failed to retrieve Source Folder for user " & .Fields("Username").Value)
                Copy_Items_From_Folder = False
                Exit Function
            End Try
        End With

        ' The progress text is cleared only on the success path.
        ToolStripStatusLabel2.Text = ""
        Copy_Items_From_Folder = True

    End Function

End Class
