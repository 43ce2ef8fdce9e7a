' These routines move per-user email-parsing and activity settings between the list views on
' frmMainInterface and database tables, using ADODB recordsets opened and closed through the
' shared Open_Records, Act_On_Records and Close_Records helpers. Each save routine first removes
' the rows stored for a user or form index, then walks the matching list view and adds one row per
' item, so the table ends up mirroring the list. The display routine works the other way: it
' rebuilds the lists with blank columns, then fills in stored values by matching each row's field
' ID against the item Tag. Two lookups turn type names into numeric IDs, and the logout routine
' releases the shared ACTFM object.
Imports ADODB

Partial Module Database_Access_Routines
    ''' <summary>
    ''' Returns -1 both for the name "Other", which is answered without a query, and for any name
    ''' with no matching row, so callers get -1 for every name that has no stored type ID.
    ''' </summary>
    Private Function Retrieve_Activity_Type_From_Database(ByVal strActivityTypeName As String) As Integer
        If strActivityTypeName = "Other" Then
            Return -1
        End If

        Dim tblRecords As ADODB.Recordset
        Dim strSql As String
        tblRecords = New ADODB.Recordset

        ' Single quotes are doubled so the name stays inside the SQL literal, for example O'Brien
        ' becomes O''Brien.
        strSql = "Select Activity_Type from ActivitiesHistoryType Where ((Activity_Type_Name) = '" & Replace(strActivityTypeName, "'", "''") & "')"
        Open_Records(strSql, ADODB.CursorLocationEnum.adUseClient, "Retrieve Activity Type from database", tblRecords)
        If tblRecords.EOF Then
            Close_Records(tblRecords)
            Return -1
        Else
            ' If several rows share the name, only the first row's ID is returned.
            Retrieve_Activity_Type_From_Database = tblRecords("Activity_Type").Value
            Close_Records(tblRecords)
            Return Retrieve_Activity_Type_From_Database
        End If
    End Function
    ''' <summary>
    ''' When the name is not found, the message box is shown and the function returns 0, because its
    ''' return variable is never assigned and an Integer defaults to 0.
    ''' </summary>
    Private Function Retrieve_History_Type_From_Database(ByVal strHistoryTypeName As String) As Integer
        Dim tblRecords As ADODB.Recordset
        Dim strSql As String
        tblRecords = New ADODB.Recordset

        strSql = "Select History_Type from HistoryType Where ((History_Type_Name) = '" & Replace(strHistoryTypeName, "'", "''") & "')"
        Open_Records(strSql, ADODB.CursorLocationEnum.adUseClient, "Retrieve history Type from database", tblRecords)
        If tblRecords.EOF Then
            MsgBox("Error on Retrieve history id from name. Run Tools->Administration->Refresh Activity and History Types. ")
        Else
            Retrieve_History_Type_From_Database = tblRecords("History_Type").Value
        End If
        Close_Records(tblRecords)
        Return Retrieve_History_Type_From_Database
    End Function
    ''' <summary>
    ''' Replaces every RoundRobinUserList row for one form index with the current contents of
    ''' ListFormUsersRoundRobbin. Any error is logged through the handler below, which resumes at
    ''' EndSub so the recordset is still closed.
    ''' </summary>
    Private Sub Update_Round_Robin_Settings(ByVal strIndexID As String)
        Dim strSql As String
        Dim I As Integer
        Dim lstItem As ListViewItem

        I = 0
        On Error GoTo UsersListErr
        Dim tblRecords As ADODB.Recordset

        tblRecords = New ADODB.Recordset
        ' Val turns the index text into a number and stops at the first non-numeric character, so
        ' "12abc" gives 12 and text with no leading digits gives 0. The delete runs first so that
        ' saving twice does not duplicate rows.
        strSql = "Delete * from RoundRobinUserList Where ((Form_User_Index) = " & Val(strIndexID) & ");"
        Act_On_Records(strSql, "Update_Round_Robin_1", tblRecords)

        tblRecords = New ADODB.Recordset
        ' The table is opened by name with a server-side cursor, so each AddNew and Update below
        ' writes a row straight to the table.
        Open_Records("RoundRobinUserList", ADODB.CursorLocationEnum.adUseServer, "Update Round RObin Settings 2", tblRecords)
        For Each lstItem In frmMainInterface.ListFormUsersRoundRobbin.Items

            With tblRecords
                .AddNew()
                .Fields("Form_User_Index").Value = Val(strIndexID)
                .Fields("UserName").Value = Trim(lstItem.SubItems(1).Text)
                ' The user ID is item 2 of the coded string held in the item's Tag, while the name
                ' comes from the second column and the order number from the item text.
                .Fields("ACTUserID").Value = Get_Item_From_Coded_String(lstItem.Tag, 2)
                .Fields("Enabled").Value = lstItem.Checked
                .Fields("OrderNumber").Value = Val(lstItem.Text)
                ' LastProcessed is reset to 0 on every save. Only the flag in bolLastProcessed
                ' carries over, and it is set only when the third column reads exactly "YES".
                .Fields("LastProcessed").Value = 0
                If lstItem.SubItems(2).Text = "YES" Then
                    .Fields("bolLastProcessed").Value = True
                Else
                    .Fields("bolLastProcessed").Value = False
                End If
                .Update()
            End With
            I = I + 1
        Next
EndSub:
        Close_Records(tblRecords)
        Exit Sub
UsersListErr:
        PCRM_Status_Handling_Module("Error on display Round Robin Users. Err: " & Err.Description, True, 0)
        Resume EndSub
    End Sub
    ''' <summary>
    ''' Replaces the FormParseContactFieldList rows for one form index with the rows of
    ''' ListFormContactFieldListMatch. Each item's five columns become the two operand/value pairs
    ''' and the user name, and its Tag becomes the user ID.
    ''' </summary>
    Private Sub Update_Form_Ownership_By_Value(ByVal strIndexID As String)
        On Error GoTo UsersListErr
        Dim strSql As String
        Dim lstItem As ListViewItem

        Dim tblRecords As ADODB.Recordset
        tblRecords = New ADODB.Recordset

        strSql = "Delete * from FormParseContactFieldList Where ((Form_User_Index) = " & Val(strIndexID) & ");"
        Act_On_Records(strSql, "Update Form Ownership by Value 1", tblRecords)

        tblRecords = New ADODB.Recordset
        Open_Records("FormParseContactFieldList", ADODB.CursorLocationEnum.adUseServer, "Update Form Ownership By Value 2", tblRecords)
        For Each lstItem In frmMainInterface.ListFormContactFieldListMatch.Items
            With tblRecords
                .AddNew()
                .Fields("Form_User_Index").Value = Val(strIndexID)
                .Fields("Operand1").Value = lstItem.SubItems(0).Text
                .Fields("Operand1Value").Value = lstItem.SubItems(1).Text
                .Fields("Operand2").Value = lstItem.SubItems(2).Text
                .Fields("Operand2Value").Value = lstItem.SubItems(3).Text
                .Fields("User_Act_Name").Value = lstItem.SubItems(4).Text
                .Fields("User_Act_ID").Value = lstItem.Tag
                .Update()
            End With
        Next
EndSub:
        Close_Records(tblRecords)
        Exit Sub
UsersListErr:
        PCRM_Status_Handling_Module("Error on display Round Robin Users. Err: " & Err.Description, True, 0)
        Resume EndSub
    End Sub
    ''' <summary>
    ''' Saves the contact field map and the opportunity field map for one user, running the same
    ''' delete-then-insert steps against two tables in turn.
    ''' </summary>
    Public Sub Update_Email_Parsing_Strategy(ByVal strUserID As Integer)
        On Error GoTo ParseErr
        Dim strSql As String
        Dim lstItem As ListViewItem

        Dim tblRecords As ADODB.Recordset
        tblRecords = New ADODB.Recordset

        '****************************************
        '* First handle Contact to Note Settings
        '****************************************
        strSql = "Select * from Email_Parsing_Strategy where (User_IndexID = " & strUserID & ");"

        Open_Records(strSql, ADODB.CursorLocationEnum.adUseClient, "UES-1", tblRecords)

        ' Stored rows are removed by starting at the last record and deleting backwards until BOF,
        ' so each Delete is followed by a move to the record before it. With no rows, EOF is true
        ' at once and nothing is deleted.
        If Not tblRecords.EOF Then
            tblRecords.MoveLast()
            Do While Not tblRecords.BOF
                tblRecords.Delete()
                tblRecords.MovePrevious()
            Loop
        End If

        For Each lstItem In frmMainInterface.ListACTFieldMatch.Items

            ' An item is saved only if it has a start label or a default value. A row with only an
            ' end label or action filled in is skipped and is lost on the next reload.
            If Len(lstItem.SubItems(1).Text) = 0 AndAlso Len(lstItem.SubItems(4).Text) = 0 Then
                Continue For
            End If

            With tblRecords
                .AddNew()
                .Fields("User_IndexID").Value = strUserID
                .Fields("strACTFieldName").Value = lstItem.SubItems(0).Text
                .Fields("strACTFieldID").Value = lstItem.Tag
                .Fields("strLabel").Value = lstItem.SubItems(1).Text
                .Fields("strEndLabel").Value = lstItem.SubItems(2).Text
                .Fields("strStringAction").Value = lstItem.SubItems(3).Text
                .Fields("Defaul_Act_Value").Value = lstItem.SubItems(4).Text
                ' UCase makes "Yes", "yes" and "YES" all store True. Display writes "Yes" or "No",
                ' so values round-trip.
                If UCase(lstItem.SubItems(5).Text) = "YES" Then
                    .Fields("Add_As_Note").Value = True
                Else
                    .Fields("Add_As_Note").Value = False
                End If
                .Update()
                .Requery()
            End With
        Next

        Close_Records(tblRecords)

        tblRecords = New ADODB.Recordset

        strSql = "Select * from Opportunity_Parsing_Strategy where (User_IndexID = " & strUserID & ");"

        Open_Records(strSql, ADODB.CursorLocationEnum.adUseClient, "UES-10112", tblRecords)

        If Not tblRecords.EOF Then
            tblRecords.MoveLast()
            Do While Not tblRecords.BOF
                tblRecords.Delete()
                tblRecords.MovePrevious()
            Loop
        End If
        ' Same column layout as the contact map above. Display matches these rows against
        ' ListOpportunityFields by strACTFieldID.
        For Each lstItem In frmMainInterface.ListOpportunityFields.Items
            If Len(lstItem.SubItems(1).Text) = 0 AndAlso Len(lstItem.SubItems(4).Text) = 0 Then
                Continue For
            End If
            With tblRecords
                .AddNew()
                .Fields("User_IndexID").Value = strUserID
                .Fields("strACTFieldName").Value = lstItem.SubItems(0).Text
                .Fields("strACTFieldID").Value = lstItem.Tag
                .Fields("strLabel").Value = lstItem.SubItems(1).Text
                .Fields("strEndLabel").Value = lstItem.SubItems(2).Text
                .Fields("strStringAction").Value = lstItem.SubItems(3).Text
                .Fields("Defaul_Act_Value").Value = lstItem.SubItems(4).Text
                If UCase(lstItem.SubItems(5).Text) = "YES" Then
                    .Fields("Add_As_Note").Value = True
                Else
                    .Fields("Add_As_Note").Value = False
                End If
                .Update()
                .Requery()
            End With
        Next

        Close_Records(tblRecords)
EndSub:
        Exit Sub
ParseErr:
        PCRM_Status_Handling_Module("Error on Update Email Parsing Strategy. Err: " & Err.Description, True, 0)
        Resume EndSub
    End Sub
    ''' <summary>
    ''' Rebuilds both field-match lists and overlays the stored settings for one user. It must run
    ''' after ListFieldsToConvert has been filled, because that list is the source of the contact
    ''' field rows.
    ''' </summary>
    Public Sub Display_Email_Parsing_Stategy_Values(ByVal strUserID As Integer)
        On Error GoTo DisErr
        Dim strSql As String
        Dim lstItem As ListViewItem
        Dim newListItem As ListViewItem

        frmMainInterface.ListACTFieldMatch.Items.Clear()

        For Each lstItem In frmMainInterface.ListFieldsToConvert.Items
            ' Six empty sub-items are added so that SubItems(1) through SubItems(6) exist. Index 0
            ' is the item text, and later code writes columns 1 to 5 without adding them.
            newListItem = frmMainInterface.ListACTFieldMatch.Items.Add(lstItem.Text)
            newListItem.SubItems.Add("")
            newListItem.SubItems.Add("")
            newListItem.SubItems.Add("")
            newListItem.SubItems.Add("")
            newListItem.SubItems.Add("")
            newListItem.SubItems.Add("")
            ' The Tag holds item 1 of the source item's coded string. This is the field ID
            ' compared with strACTFieldID when stored rows are overlaid, and saved back by the
            ' update routine.
            newListItem.Tag = Get_Item_From_Coded_String(lstItem.Tag, 1)
        Next

        frmMainInterface.ListACTFieldMatch.Sorting = SortOrder.Ascending
        frmMainInterface.ListACTFieldMatch.Sort()


        Dim tblRecords As ADODB.Recordset

        tblRecords = New ADODB.Recordset
        strSql = "Select * from Email_Parsing_Strategy where (User_IndexID = " & strUserID & ");"
        Open_Records(strSql, ADODB.CursorLocationEnum.adUseClient, "UES-1", tblRecords)

        If Not tblRecords.EOF Then
            Do While Not tblRecords.EOF
                ' Each stored row updates only the first list item whose Tag matches, and Exit For
                ' ends the search there. Rows whose field ID matches no item are ignored, and
                ' items without a stored row keep their blank columns.
                For Each lstItem In frmMainInterface.ListACTFieldMatch.Items
                    With tblRecords
                        If lstItem.Tag = .Fields("strACTFieldID").Value Then
                            lstItem.SubItems(1).Text = Check_For_DBNull_String_With_Value(.Fields("strLabel").Value)
                            lstItem.SubItems(2).Text = Check_For_DBNull_String_With_Value(.Fields("strEndLabel").Value)
                            lstItem.SubItems(3).Text = Check_For_DBNull_String_With_Value(.Fields("strStringAction").Value)
                            lstItem.SubItems(4).Text = Check_For_DBNull_String_With_Value(.Fields("Defaul_Act_Value").Value)
                            ' Any value other than False shows "Yes".
                            If .Fields("Add_As_Note").Value = False Then
                                lstItem.SubItems(5).Text = "No"
                            Else
                                lstItem.SubItems(5).Text = "Yes"
                            End If
                            Exit For
                        End If
                    End With
                Next
                tblRecords.MoveNext()
            Loop
        End If

        Close_Records(tblRecords)


        ' The selected post-action decides which extra list is loaded: index 1 loads the round
        ' robin users and index 2 loads ownership by value. Index 0, or no selection (-1), loads
        ' neither.
        Select Case frmMainInterface.ComboFormParsePostActionOwnership.SelectedIndex
            Case 0  'Do nothing
            Case 1  'Round Robin
                frmMainInterface.Display_Round_Robin_Users(strUserID)
            Case 2  'Own by Case
                frmMainInterface.Display_Form_Ownership_By_Value(strUserID)
        End Select


        frmMainInterface.ListOpportunityFields.Items.Clear()

        tblRecords = New ADODB.Recordset
        Open_Records("Opportunity_Fields", ADODB.CursorLocationEnum.adUseClient, "Display Email Parsing Values 8930=12", tblRecords)
        While Not tblRecords.EOF
            With tblRecords
                ' The opportunity list is built from the Opportunity_Fields table rather than from
                ' another list. The display name is the item text and ACT_Column_Name becomes the
                ' Tag that stored rows are matched against.
                newListItem = frmMainInterface.ListOpportunityFields.Items.Add(.Fields("ACT_Display_Name").Value)
            End With
            newListItem.SubItems.Add("")
            newListItem.SubItems.Add("")
            newListItem.SubItems.Add("")
            newListItem.SubItems.Add("")
            newListItem.SubItems.Add("")
            newListItem.SubItems.Add("")
            newListItem.Tag = tblRecords.Fields("ACT_Column_Name").Value
            tblRecords.MoveNext()
        End While
        frmMainInterface.ListOpportunityFields.Sorting = SortOrder.Ascending
        frmMainInterface.ListOpportunityFields.Sort()
        Close_Records(tblRecords)

        tblRecords = New ADODB.Recordset
        ' Overlays the stored opportunity settings using the same first-match rule as the contact
        ' fields above.
        strSql = "Select * from Opportunity_Parsing_Strategy where (User_IndexID = " & strUserID & ");"
        Open_Records(strSql, ADODB.CursorLocationEnum.adUseClient, "UES-1902", tblRecords)

        If Not tblRecords.EOF Then
            Do While Not tblRecords.EOF
                For Each lstItem In frmMainInterface.ListOpportunityFields.Items
                    With tblRecords
                        If lstItem.Tag = .Fields("strACTFieldID").Value Then
                            lstItem.SubItems(1).Text = Check_For_DBNull_String_With_Value(.Fields("strLabel").Value)
                            lstItem.SubItems(2).Text = Check_For_DBNull_String_With_Value(.Fields("strEndLabel").Value)
                            lstItem.SubItems(3).Text = Check_For_DBNull_String_With_Value(.Fields("strStringAction").Value)
                            lstItem.SubItems(4).Text = Check_For_DBNull_String_With_Value(.Fields("Defaul_Act_Value").Value)
                            If .Fields("Add_As_Note").Value = False Then
                                lstItem.SubItems(5).Text = "No"
                            Else
                                lstItem.SubItems(5).Text = "Yes"
                            End If
                            Exit For
                        End If
                    End With
                Next
                tblRecords.MoveNext()
            Loop
        End If

        Close_Records(tblRecords)
EndSafe:
        Exit Sub
DisErr:
        PCRM_Status_Handling_Module("Error on Display Email Parsing Strategy. Err: " & Err.Description, True, 0)
        Resume EndSafe
    End Sub
    ''' <summary>
    ''' Stores which activities are synced for a user as one ActivitiesEnabled row per checked item
    ''' in ListActivitiesToSync. Unchecked items get no row, and with no items checked the loop runs
    ''' from 0 to -1, so the user is left with no rows at all.
    ''' </summary>
    Public Sub Update_Activities_Enabled_Settings(ByVal strUserID As Integer)
        On Error GoTo UAES
        Dim strSql As String
        Dim tblRecords As ADODB.Recordset
        Dim intCounter As Integer

        tblRecords = New ADODB.Recordset
        ' All existing rows for the user are deleted first, so the table reflects only the current
        ' check marks.
        strSql = "DELETE * from ActivitiesEnabled Where (Contact_Index_ID = " & strUserID & ")"
        Act_On_Records(strSql, "UAES: 23", tblRecords)

        tblRecords = New ADODB.Recordset
        Open_Records("ActivitiesEnabled", ADODB.CursorLocationEnum.adUseClient, "UAES: 1", tblRecords)

        For intCounter = 0 To frmMainInterface.ListActivitiesToSync.CheckedItems.Count - 1
            With tblRecords
                .AddNew()
                .Fields("Contact_Index_ID").Value = strUserID
                ' The activity ID comes from the item's Tag and the name from its text.
                .Fields("ActivityIDEnabled").Value = frmMainInterface.ListActivitiesToSync.CheckedItems(intCounter).Tag
                .Fields("ActivityName").Value = frmMainInterface.ListActivitiesToSync.CheckedItems(intCounter).Text
                ' CalOrTask is False when the second column reads "Calendar" and True for any
                ' other text.
                If frmMainInterface.ListActivitiesToSync.CheckedItems(intCounter).SubItems(1).Text = "Calendar" Then
                    .Fields("CalOrTask").Value = False
                Else
                    .Fields("CalOrTask").Value = True
                End If
                .Update()
                .Requery()
            End With
        Next
        tblRecords.Requery()
        Close_Records(tblRecords)
EndSafe:
        Exit Sub
UAES:
        PCRM_Status_Handling_Module("Error on Update Activities Enabled Settings. Err: " & Err.Description, True, 0)
        Resume EndSafe
    End Sub
    ''' <summary>
    ''' Logs off and releases the shared ACTFM object. It can be called more than once, because a
    ''' Nothing reference returns at once.
    ''' </summary>
    Public Sub Logout_From_ACTFM()
        'Exit if already logged off or is not singed on.
        If ACTFM Is Nothing Then
            Return
        End If

        Try
            ' Exceptions from checking or ending the session are swallowed, so the reference below
            ' is still cleared even when LogOff fails.
            If ACTFM.IsLoggedOn = True Then
                ACTFM.LogOff()
            End If
        Catch ex As Exception
            Err.Clear()
        End Try

        Try
            ' Setting ACTFM to Nothing is what marks the session as released for the next call to
            ' this routine.
            ACTFM = Nothing
        Catch ex As Exception
            Err.Clear()
        End Try

        'Do a process clean up.
        Application.DoEvents()

        'Do a garabage collect.
        GC.Collect()

        Return
    End Sub
End Module
