' Finds calendar appointments that repeat the subject, start and end of the row sorted just before
' them, or whose subject is empty, and deletes them. Clean_Outlook drives the work. It first calls
' Open_Outlook_Calendar_Folder, which starts a session, locates the folder from IDs stored on the
' main form and fills the shared recordset with a sorted query. The scan collects entry IDs in an
' array. It then releases the table and recordset, starts the session again and deletes each
' collected message by ID.
Imports Redemption
Imports Sync_Twenty_Ten.Database_Access_Routines
Imports Sync_Twenty_Ten.Outlook_Modules
Imports System.Globalization

''' <summary>
'''   Scans through a users calendar looking for duplicate appointments and removes them.
''' </summary>
Public Class frmCleanOutlookCalendarDuplicates
    ''' <summary>
    ''' Calendar folder found by its stored entry and store IDs; fetched again before deletion.
    ''' </summary>
    Dim MyCalendarFolder As RDOFolder
    Dim MyMapiTable As Object
    ''' <summary>
    ''' Sorted rows from the calendar table. Clean_Outlook treats Nothing here as a failed open.
    ''' </summary>
    Dim MyMapiRecordset As ADODB.Recordset

    Private Sub StatusStrip1_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles StatusStrip1.ItemClicked

    End Sub

    ''' <summary>
    ''' Runs the whole scan-and-delete pass on the UI thread.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Clean_Outlook()
    End Sub

    ''' <summary>
    '''   Opens the Outlook/Exchange Users account and then opens the Calendar folder.
    ''' </summary>
    Private Sub Open_Outlook_Calendar_Folder()
        Dim My_SQL As String

        ToolStripStatusLabel1.Text = "Starting Outlook/Exchange Interface."

        ' Session settings and the Outlook-or-Exchange choice all come from the main form. On
        ' failure the recordset is left as it was.
        If Start_RDO_Session(frmMainInterface.txtOutlookProfile.Text,
                                      frmMainInterface.txtUserProfilePassword.Text,
                                      frmMainInterface.txtExchangeMailbox.Text,
                                      frmMainInterface.txtExchangeServerName.Text,
                                      frmMainInterface.txtExchangePassword.Text, frmMainInterface.ComboOutlookOrExchange.SelectedIndex) = False Then
            MsgBox("Failed to start Mapi Interface. Error has been logged into the processing log. Exiting.")
            ToolStripStatusLabel1.Text = ""
            Exit Sub
        End If

        ToolStripStatusLabel1.Text = "Mounting Calendar Folder."

        Try
            MyCalendarFolder = RDOSession.GetFolderFromID(frmMainInterface.txtAppointment_EntryID.Text, frmMainInterface.txtAppointment_StoreID.Text)
        Catch ex As Exception
            MsgBox("Error retrieving Calendar Folder. Error: " & Err.Description)
            ToolStripStatusLabel1.Text = ""
            Err.Clear()
            Exit Sub
        End Try

        ToolStripStatusLabel1.Text = "Retrieving Calendar Folder"

        ' Supplies the table whose Item is pointed at the folder's items before the query runs.
        If Create_RDO_Mapi_Tables(frmMainInterface.ComboOutlookOrExchange.SelectedIndex, MyMapiTable) = False Then
            PCRM_Status_Handling_Module("Error on creating Mapi Table. ", True, 0)
            ToolStripStatusLabel1.Text = ""
            Exit Sub
        End If

        Try
            MyMapiTable.Item = MyCalendarFolder.Items

            ' Sorting by Subject, Start and End places identical rows next to each other, because the scan
            ' below compares each row only with the row just before it.
            My_SQL = "Select Subject, Start, End, EntryID from Folder Order By Subject ASC, Start ASC, End ASC"
            MyMapiRecordset = MyMapiTable.ExecSQL(My_SQL)
        Catch ex As Exception
            MsgBox("Error retrieving Mapi Table. Error: " & Err.Description)
            Err.Clear()
            ToolStripStatusLabel1.Text = ""
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    '''   Reads through the Outlook calendar and finds any possible duplicate activities,
    ''' </summary>
    Private Sub Clean_Outlook()
        Dim MyDate, LastStartDate, LastEndDate As Date
        Dim LastSubject As String = ""
        Dim MyDuplicateAppointemnt As RDOAppointmentItem
        Dim MaxItems As Integer = 0
        Dim ItemNumber As Integer = 0
        Dim My_EntryID() As String
        Dim My_Store_ID As String

        ' The array keeps one spare trailing slot. For example, after two hits its length is 3,
        ' indices 0 and 1 hold IDs, and MaxItems is 2.
        ReDim My_EntryID(0)

        Open_Outlook_Calendar_Folder()

        If MyMapiRecordset Is Nothing Then Exit Sub

        ToolStripStatusLabel1.Text = "Identifying Duplicate Activities"

        ' MoveFirst is only called on a non-empty recordset. An empty calendar skips the loop and
        ' deletes nothing.
        If MyMapiRecordset.EOF = False Then MyMapiRecordset.MoveFirst()

        While MyMapiRecordset.EOF = False
            ItemNumber += 1

            ' Every tenth row refreshes the status text and pumps messages so the form stays
            ' responsive during long scans.
            If ItemNumber Mod 10 = 0 Then
                ToolStripStatusLabel1.Text = "Identifying Activities: " & ItemNumber
                Application.DoEvents()
            End If

            If chkDuplicates.Checked = True Then
                ' The first of each identical group is kept. For example, three rows of "A" from
                ' 9:00 to 10:00: the first differs from the previous row and is kept, while the
                ' second and third match and have their IDs collected.
                If MyMapiRecordset.Fields("Subject").Value = LastSubject And MyMapiRecordset.Fields("Start").Value = LastStartDate And MyMapiRecordset.Fields("End").Value = LastEndDate Then
                    MaxItems += 1
                    ReDim Preserve My_EntryID(MaxItems)
                    My_EntryID(MaxItems - 1) = MyMapiRecordset.Fields("EntryID").Value
                End If
            End If

            ' Checked separately from the duplicate test, so a row that is both a duplicate and
            ' empty-subjected is listed twice. The second delete of that ID then falls into the
            ' Catch.
            If chkEmptySubject.Checked = True Then
                If Len(MyMapiRecordset.Fields("Subject").Value) = 0 Then
                    MaxItems += 1
                    ReDim Preserve My_EntryID(MaxItems)
                    My_EntryID(MaxItems - 1) = MyMapiRecordset.Fields("EntryID").Value
                End If
            End If

            ' Stores this row's values for comparison with the next row. Values pass through
            ' Check_For_DBNull_String_With_Value before being kept.
            LastSubject = Check_For_DBNull_String_With_Value(MyMapiRecordset.Fields("Subject").Value)
            LastStartDate = Check_For_DBNull_String_With_Value(MyMapiRecordset.Fields("Start").Value)
            LastEndDate = Check_For_DBNull_String_With_Value(MyMapiRecordset.Fields("End").Value)

            MyMapiRecordset.MoveNext()
        End While

        ' The recordset and table are closed and released before any delete happens. Clearing the
        ' field means a later failed open is seen as Nothing.
        MyMapiRecordset.Close()
        If Not MyMapiRecordset Is Nothing Then
            Release_Com_Object(MyMapiRecordset)
        End If
        MyMapiRecordset = Nothing

        If Not MyMapiTable Is Nothing Then
            Release_Com_Object(MyMapiTable)
        End If

        ToolStripStatusLabel1.Text = "Total Duplicate Activities: " & MaxItems

        ' A fresh session and folder are obtained for the delete phase.
        If Start_RDO_Session(frmMainInterface.txtOutlookProfile.Text,
                                      frmMainInterface.txtUserProfilePassword.Text,
                                      frmMainInterface.txtExchangeMailbox.Text,
                                      frmMainInterface.txtExchangeServerName.Text,
                                      frmMainInterface.txtExchangePassword.Text, frmMainInterface.ComboOutlookOrExchange.SelectedIndex) = False Then
            MsgBox("Failed to start Mapi Interface. Error has been logged into the processing log. Exiting.")
        Else
            ToolStripStatusLabel1.Text = "Mounting Calendar Folder."

            Try
                MyCalendarFolder = RDOSession.GetFolderFromID(frmMainInterface.txtAppointment_EntryID.Text, frmMainInterface.txtAppointment_StoreID.Text)
            Catch ex As Exception
                MsgBox("Error retrieving Calendar Folder. Error: " & Err.Description)
                Err.Clear()
                Exit Sub
            End Try

            My_Store_ID = frmMainInterface.txtAppointment_StoreID.Text

            ' Stops at MaxItems - 1, so the spare slot is never read. When MaxItems is 0, the loop
            ' does not run.
            For ItemNumber = 0 To MaxItems - 1
                If ItemNumber Mod 5 = 0 Then
                    ToolStripStatusLabel1.Text = "Deleting Duplicate Activities: " & ItemNumber
                    Application.DoEvents()
                End If

                Try
                    ' Each ID is opened against the main form's store ID. Any failure is swallowed
                    ' so the remaining items are still attempted.
                    MyDuplicateAppointemnt = RDOSession.GetMessageFromID(My_EntryID(ItemNumber), frmMainInterface.txtAppointment_StoreID.Text)
                    MyDuplicateAppointemnt.Delete()
                Catch ex As Exception
                    Err.Clear()
                End Try
            Next

            ' Shows the collected count, not the number actually deleted.
            ToolStripStatusLabel1.Text = "Outlook Cleaned. Total Items: " & MaxItems
            MsgBox("Outlook Clean Completed.")
        End If
    End Sub
End Class
