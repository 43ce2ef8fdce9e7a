' Finds and removes repeated history entries on every contact in an Act! database. Two entries
' count as repeats when CompareFullDate treats their start times as equal and their regarding
' text, history type ID and managing user ID all match. Button1 only lists the later entries of
' each such run in ListDuplicates. Button2 runs the same scan again on its own and deletes those
' entries through ACTFM.Histories. Both handlers stop under a temporary license, need ACTFM to be
' set and log in again with the credentials typed on frmMainInterface before reading any data.
Imports ACT.Framework.FieldUnitRefs
Imports ACT.Framework.Histories
Imports ACT.Framework.Contacts
Imports ACT.Framework.ContactsOrCompanies

Public Class frmDuplicateHistoryRemover

    ''' <summary>
    ''' Lists duplicates without changing the database. For each contact, the histories are read in
    ''' sorted order and split into runs of neighbouring matching entries. Every entry after the
    ''' first in a run becomes one row, so the first entry of each run is never listed.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If bolTemporary_License = True Then
            MsgBox("This tool can only be used on the licensed product.")
            Exit Sub
        End If
        ' Rows from an earlier scan are dropped, so the list and the final total reflect only this
        ' run.
        ListDuplicates.Items.Clear()


        Dim strStartDate As String = ""
        Dim strRegarding As String = ""
        Dim strUsername As String = ""

        Dim QueryResults As HistoryList
        Dim ContactQuery As ContactList
        Dim lvitem As ListViewItem

        If ACTFM Is Nothing Then
            MsgBox("ACTFM is nothing. Exiting...")
            Exit Sub
        End If
        ' The histories are sorted descending by start time and then by the descriptor looked up
        ' with "18". This puts entries with equal start times next to each other, which the scan
        ' needs because it only compares entries inside an unbroken run.
        Dim Start_Time As HistoryFieldDescriptor = ACTFM.Histories.GetFieldDescriptor("STARTTIME")
        Dim History_Type As HistoryFieldDescriptor = ACTFM.Histories.GetFieldDescriptor(CStr(18))
        Dim Sort_Criteria_By_Definition(1) As HistorySortCriteria
        Sort_Criteria_By_Definition(0) = New HistorySortCriteria(Start_Time, System.ComponentModel.ListSortDirection.Descending)
        Sort_Criteria_By_Definition(1) = New HistorySortCriteria(History_Type, System.ComponentModel.ListSortDirection.Descending)
        If ACTFM Is Nothing Then
            MsgBox("ACTFM is nothing. Exiting...")
        Else
            ToolStripStatusLabel1.Text = "Retrieving Activities for user: " & frmMainInterface.Current_User.Text
            Application.DoEvents()

            Dim Current_User_To_Process As String = frmMainInterface.txtUsernameLogin.Text
            Dim Current_User_Password As String = frmMainInterface.txtACTUserPassword.Text
            Dim Current_Database As String = frmMainInterface.txtDatabase.Text
            Dim LoginResult As Login_Record
            ToolStripStatusLabel1.Text = "Opening Act! Database using Administration Login "
            Application.DoEvents()
            ' The handler logs in again with the main form's username, password and database
            ' before any contact is read. If the login fails, the handler ends with nothing
            ' listed.
            LoginResult = ACT_Login_With_Username_And_Password(frmMainInterface.Current_User.Text, Current_User_To_Process, Current_User_Password, Current_Database, True)
            If LoginResult.bolLoginSuccess = False Then
                MsgBox("Failed to login to Act! database.")
                Exit Sub
            End If

            Try
                ' If the contact query fails, the whole handler stops. Err.Description holds the
                ' message because Visual Basic fills Err when a Catch block runs.
                ContactQuery = ACTFM.Contacts.GetContacts(Nothing)
            Catch ex As Exception
                MsgBox("Failed to retrieve contacts. Error: " & Err.Description)
                Err.Clear()
                Exit Sub
            End Try
            Dim I As Integer

            ' Contacts are visited from the last index down to 0, so the counter shown below
            ' counts down toward zero.
            For I = ContactQuery.Count - 1 To 0 Step -1
                Dim ACT_Contact_Object As ACT.Framework.Contacts.Contact
                Dim n As Integer
                Dim Outer_Loop_Start_Date As Date
                Dim Outer_Loop_Regarding As String
                Dim Outer_Loop_HistoryTypeID As Integer
                Dim Outer_Loop_Username As String
                Dim nCnt As Integer

                Dim Inner_Loop_Start_Date As Date
                Dim Inner_Loop_Regarding As String
                Dim Inner_Loop_HistoryTypeID As Integer
                Dim Inner_Loop_Username As String
                Dim Inner_Loop_Manager_Name As String

                ' A contact that cannot be read is skipped, and the scan carries on with the next
                ' one.
                Try
                    ACT_Contact_Object = ContactQuery.Item(I)
                Catch ex As Exception
                    Err.Clear()
                    Continue For
                End Try

                ToolStripStatusLabel2.Text = ACT_Contact_Object.FullName
                ToolStripStatusLabel3.Text = I & "/" & ContactQuery.Count - 1
                Application.DoEvents()
                Try
                    ' If a contact's histories cannot be fetched, or it has none, that contact is
                    ' skipped.
                    QueryResults = ACTFM.Histories.GetHistories(Sort_Criteria_By_Definition, ACT_Contact_Object)
                Catch ex As Exception
                    Err.Clear()
                    Continue For
                End Try
                If QueryResults.Count = 0 Then Continue For
                n = 0
                nCnt = QueryResults.Count
                ' n marks the first entry of the current run, and j scans forward from n + 1
                ' comparing each entry with entry n.
                Do Until n >= nCnt
' The GoTo statements jump back here with n set to j, which starts a new run at j. The Do
' condition is not re-checked on that jump, but it still holds because j is below nCnt at that
' point.
not_same:
                    Outer_Loop_Start_Date = QueryResults.Item(n).StartTime
                    Try
                        ' Values that cannot be read fall back to "" or 0. Two entries that both
                        ' lack regarding text or a managing user therefore still count as matching
                        ' on that field.
                        Outer_Loop_Regarding = QueryResults.Item(n).Regarding.ToString
                    Catch ex As Exception
                        Err.Clear()
                        Outer_Loop_Regarding = ""
                    End Try
                    Try
                        Outer_Loop_HistoryTypeID = QueryResults.Item(n).HistoryTypeID
                    Catch ex As Exception
                        Err.Clear()
                        Outer_Loop_HistoryTypeID = 0
                    End Try
                    Try
                        Outer_Loop_Username = QueryResults.Item(n).ManageUserID.ToString
                    Catch ex As Exception
                        Err.Clear()
                        Outer_Loop_Username = ""
                    End Try
                    Dim j As Integer
                    j = n + 1
                    Do Until j >= nCnt
                        Try
                            Inner_Loop_Start_Date = QueryResults.Item(j).StartTime
                        Catch ex As Exception
                            Err.Clear()
                            ' A start time that cannot be read is compared as the current moment.
                            Inner_Loop_Start_Date = Now
                        End Try
                        ' Worked example: entries 0 to 3 are A, A, A, B. With n = 0, entries 1 and
                        ' 2 match and are listed, entry 3 differs, so n becomes 3. Then j = 4
                        ' reaches nCnt and the contact is finished. An A that comes after a B is
                        ' never compared with the earlier A.
                        If CompareFullDate(Inner_Loop_Start_Date, Outer_Loop_Start_Date) = True Then
                            Try
                                Inner_Loop_Regarding = QueryResults.Item(j).Regarding.ToString
                            Catch ex As Exception
                                Err.Clear()
                                Inner_Loop_Regarding = ""
                            End Try
                            Try
                                Inner_Loop_HistoryTypeID = QueryResults.Item(j).HistoryTypeID
                            Catch ex As Exception
                                Err.Clear()
                                Inner_Loop_HistoryTypeID = 0
                            End Try
                            Try
                                Inner_Loop_Username = QueryResults.Item(j).ManageUserID.ToString
                            Catch ex As Exception
                                Err.Clear()
                                Inner_Loop_Username = ""
                            End Try
                            Try
                                Inner_Loop_Manager_Name = QueryResults.Item(j).ManageUserName.ToString
                            Catch ex As Exception
                                Err.Clear()
                                Inner_Loop_Manager_Name = ""
                            End Try
                            ' Any match keeps n where it is, so every later entry is compared with
                            ' the first entry of the run rather than with its neighbour.
                            If Inner_Loop_Regarding = Outer_Loop_Regarding And Inner_Loop_HistoryTypeID = Outer_Loop_HistoryTypeID And Inner_Loop_Username = Outer_Loop_Username Then
                                ' The row's columns are the start time, the regarding text, the
                                ' history type text, the contact or company name, and the managing
                                ' user's name.
                                lvitem = ListDuplicates.Items.Add(Inner_Loop_Start_Date)
                                lvitem.SubItems.Add(Inner_Loop_Regarding)
                                lvitem.SubItems.Add(QueryResults.Item(j).HistoryType.ToString)
                                lvitem.SubItems.Add(Contact_Or_Company(ACT_Contact_Object))
                                lvitem.SubItems.Add(Inner_Loop_Manager_Name)
                            Else
                                ' The regarding text, type or user differs, so the run ends here
                                ' and entry j becomes the first entry of a new run.
                                n = j
                                GoTo not_same
                            End If


                        Else
                            n = j
                            GoTo not_same
                        End If
                        j += 1
                    Loop
                    ' The inner scan only stops once j reaches nCnt, so reaching this line moves
                    ' on to the next contact.
                    If j = nCnt Then Continue For
                Loop
            Next
            MsgBox("Done With Duplicate History Items Identified.")
            ' The total counts every row added for all contacts in this scan.
            ToolStripStatusLabel1.Text = "Total Duplicates: " & ListDuplicates.Items.Count
            ToolStripStatusLabel2.Text = ""
            ToolStripStatusLabel3.Text = ""

        End If

    End Sub

    ''' <summary>
    ''' Returns the contact's full name when it is non-empty, otherwise the company's text,
    ''' otherwise "". A contact of Nothing also gives "". For example, FullName "" with a company
    ''' set returns the company, while FullName Nothing with no company returns "".
    ''' </summary>
    Function Contact_Or_Company(ByRef ACT_Contact_Object As ACT.Framework.Contacts.Contact) As String
        Contact_Or_Company = ""
        If ACT_Contact_Object Is Nothing Then
            Exit Function
        ElseIf ACT_Contact_Object.FullName Is Nothing Then
            If ACT_Contact_Object.Company Is Nothing Then
                Contact_Or_Company = ""
            Else
                Contact_Or_Company = ACT_Contact_Object.Company.ToString
            End If
        Else
            If Len(ACT_Contact_Object.FullName) = 0 Then
                If ACT_Contact_Object.Company Is Nothing Then
                    Contact_Or_Company = ""
                Else
                    Contact_Or_Company = ACT_Contact_Object.Company.ToString
                End If
            Else
                Contact_Or_Company = ACT_Contact_Object.FullName.ToString
            End If
        End If
    End Function

    Private Sub frmDuplicateHistoryRemover_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Sort() runs first, with whatever sorter is already assigned. Only then is a comparer for the
    ''' clicked column index stored for later sorts.
    ''' </summary>
    Private Sub ListDuplicates_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListDuplicates.ColumnClick

        ' Set the ListViewItemSorter property to a new ListViewItemComparer
        ' object.
        Me.ListDuplicates.Sorting = SortOrder.Ascending
        Me.ListDuplicates.Sort()

        Me.ListDuplicates.ListViewItemSorter = New MyListComparer.ListViewItemComparer(e.Column)
    End Sub

    ''' <summary>
    ''' Deletes duplicates by repeating Button1's scan from scratch rather than reading the rows in
    ''' ListDuplicates. What gets deleted is whatever the scan finds now, even if the list was never
    ''' filled or is out of date.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        If bolTemporary_License = True Then
            MsgBox("This tool can only be used on the licensed product.")
            Exit Sub
        End If

        Dim strStartDate As String = ""
        Dim strRegarding As String = ""
        Dim strUsername As String = ""

        Dim QueryResults As HistoryList
        Dim ContactQuery As ContactList

        If ACTFM Is Nothing Then
            MsgBox("ACTFM is nothing. Exiting...")
            Exit Sub
        End If
        Dim Start_Time As HistoryFieldDescriptor = ACTFM.Histories.GetFieldDescriptor("STARTTIME")
        ' This uses the same two sort keys as Button1. Runs are only detected the same way while
        ' the sort order stays identical.
        Dim History_Type As HistoryFieldDescriptor = ACTFM.Histories.GetFieldDescriptor(CStr(18))
        Dim Sort_Criteria_By_Definition(1) As HistorySortCriteria
        Sort_Criteria_By_Definition(0) = New HistorySortCriteria(Start_Time, System.ComponentModel.ListSortDirection.Descending)
        Sort_Criteria_By_Definition(1) = New HistorySortCriteria(History_Type, System.ComponentModel.ListSortDirection.Descending)
        If ACTFM Is Nothing Then
            MsgBox("ACTFM is nothing. Exiting...")
        Else
            ToolStripStatusLabel1.Text = "Retrieving Activities for user: " & frmMainInterface.Current_User.Text
            Application.DoEvents()

            Dim Current_User_To_Process As String = frmMainInterface.txtUsernameLogin.Text
            Dim Current_User_Password As String = frmMainInterface.txtACTUserPassword.Text
            Dim Current_Database As String = frmMainInterface.txtDatabase.Text
            Dim LoginResult As Login_Record
            ToolStripStatusLabel1.Text = "Opening Act! Database using Administration Login "
            Application.DoEvents()
            ' The same fresh login happens as in Button1. If it fails, nothing is deleted.
            LoginResult = ACT_Login_With_Username_And_Password(frmMainInterface.Current_User.Text, Current_User_To_Process, Current_User_Password, Current_Database, True)
            If LoginResult.bolLoginSuccess = False Then
                MsgBox("Failed to login to Act! database.")
                Exit Sub
            End If
            Try
                ContactQuery = ACTFM.Contacts.GetContacts(Nothing)
            Catch ex As Exception
                MsgBox("Failed to retrieve contacts. Error: " & Err.Description)
                Err.Clear()
                Exit Sub
            End Try
            Dim I As Integer

            ' Contacts are again visited from the highest index down to 0, with the same counter
            ' shown.
            For I = ContactQuery.Count - 1 To 0 Step -1
                Dim ACT_Contact_Object As ACT.Framework.Contacts.Contact
                Dim n As Integer
                Dim Outer_Loop_Start_Date As Date
                Dim Outer_Loop_Regarding As String
                Dim Outer_Loop_HistoryTypeID As Integer
                Dim Outer_Loop_Username As String
                Dim nCnt As Integer

                Dim Inner_Loop_Start_Date As Date
                Dim Inner_Loop_Regarding As String
                Dim Inner_Loop_HistoryTypeID As Integer
                Dim Inner_Loop_Username As String


                Try
                    ACT_Contact_Object = ContactQuery.Item(I)
                Catch ex As Exception
                    Err.Clear()
                    Continue For
                End Try

                ToolStripStatusLabel2.Text = ACT_Contact_Object.FullName
                ToolStripStatusLabel3.Text = I & "/" & ContactQuery.Count - 1
                Application.DoEvents()
                Try
                    QueryResults = ACTFM.Histories.GetHistories(Sort_Criteria_By_Definition, ACT_Contact_Object)
                Catch ex As Exception
                    Err.Clear()
                    Continue For
                End Try
                ' Contacts whose histories cannot be fetched, or that have none, are left
                ' untouched.
                If QueryResults.Count = 0 Then Continue For
                n = 0
                nCnt = QueryResults.Count
                Do Until n >= nCnt
' Here too, a jump back to this label with n = j starts a new run at entry j.
not_same:
                    Outer_Loop_Start_Date = QueryResults.Item(n).StartTime
                    Try
                        Outer_Loop_Regarding = QueryResults.Item(n).Regarding.ToString
                    Catch ex As Exception
                        Err.Clear()
                        Outer_Loop_Regarding = ""
                    End Try
                    Try
                        Outer_Loop_HistoryTypeID = QueryResults.Item(n).HistoryTypeID
                    Catch ex As Exception
                        Err.Clear()
                        Outer_Loop_HistoryTypeID = 0
                    End Try
                    Try
                        Outer_Loop_Username = QueryResults.Item(n).ManageUserID.ToString
                    Catch ex As Exception
                        Err.Clear()
                        Outer_Loop_Username = ""
                    End Try
                    Dim j As Integer
                    j = n + 1
                    Do Until j >= nCnt
                        Try
                            Inner_Loop_Start_Date = QueryResults.Item(j).StartTime
                        Catch ex As Exception
                            Err.Clear()
                            ' A start time that cannot be read is compared as the current moment,
                            ' the same as in the listing scan.
                            Inner_Loop_Start_Date = Now
                        End Try
                        If CompareFullDate(Inner_Loop_Start_Date, Outer_Loop_Start_Date) = True Then
                            Try
                                Inner_Loop_Regarding = QueryResults.Item(j).Regarding.ToString
                            Catch ex As Exception
                                Err.Clear()
                                Inner_Loop_Regarding = ""
                            End Try
                            Try
                                Inner_Loop_HistoryTypeID = QueryResults.Item(j).HistoryTypeID
                            Catch ex As Exception
                                Err.Clear()
                                Inner_Loop_HistoryTypeID = 0
                            End Try
                            Try
                                Inner_Loop_Username = QueryResults.Item(j).ManageUserID.ToString
                            Catch ex As Exception
                                Err.Clear()
                                Inner_Loop_Username = ""
                            End Try
                            ' The three fields are compared the same way as in Button1, with the
                            ' same fallback values when a field cannot be read.
                            If Inner_Loop_Regarding = Outer_Loop_Regarding And Inner_Loop_HistoryTypeID = Outer_Loop_HistoryTypeID And Inner_Loop_Username = Outer_Loop_Username Then
                                'Delete Duplicates
                                ACTFM.Histories.DeleteHistory(QueryResults.Item(j))

                            Else
                                ' A mismatch ends the run, and entry j becomes the new first entry
                                ' that will be kept.
                                n = j
                                GoTo not_same
                            End If


                        Else
                            n = j
                            GoTo not_same
                        End If
                        j += 1
                    Loop
                    ' Reaching the end of this contact's histories moves the scan to the next
                    ' contact.
                    If j = nCnt Then Continue For
                Loop
            Next
            ' The list is cleared after deleting, whatever it held before the button was pressed.
            ListDuplicates.Items.Clear()
            MsgBox("ALL Duplicate items have been removed.")
            ToolStripStatusLabel1.Text = ""
            ToolStripStatusLabel2.Text = ""
            ToolStripStatusLabel3.Text = ""

        End If

    End Sub
End Class
