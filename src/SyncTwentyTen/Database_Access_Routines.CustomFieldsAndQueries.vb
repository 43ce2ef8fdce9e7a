' Loads per-user sync settings from the Users table, parses a field template, fills it from ACT
' contact fields, and opens or runs Jet database queries through ADODB. Construct_Build_Structure
' must run before Build_Text_From_Custom_Fields. It fills the shared CustomFieldsBuildStructure
' array and Total_Custom_Fields, which the build step then walks for each contact. The two
' By_Database_Name routines build the same per-call Jet OLE DB connection string: one leaves the
' recordset open for the caller, the other closes it at once after running a statement.
' Display_Activity_Selection_Options reads a user's saved activity choices into the main form's
' list, adding a missing table or column on the way.
Imports Act.Framework
Imports Act.Framework.Contacts
Imports ADODB

Partial Module Database_Access_Routines

    ''' <summary>
    ''' Only enabled Users rows get a slot, so the array index is not the table position, and
    ''' iIndexID keeps the row's ID.
    ''' </summary>
    Public Sub Populate_User_Settings_Array_With_Folder_Info_Only()
        '*************************************************************************************************
        '* Procedure: Populate_User_Settings_Array_With_Folder_Info_Only
        '* Purpose: Opens the Users table and populates the User_Database_Settings array that holds all the user setup information.
        '*
        '* Called By: Form1.Load
        '*
        '* Calls: Open_Records
        '*
        '* Parameters: None
        '*
        '*************************************************************************************************

        ReDim User_Database_Settings(0)
        ' ReDim (0) leaves one empty slot, so with no enabled user the array still has one element
        ' while the count stays 0; callers should bound loops by Total_User_Database_Settings.
        Total_User_Database_Settings = 0

        ' The module-level recordset is reused across calls and is created only when it does not
        ' exist yet.
        If rstUsers Is Nothing Then
            rstUsers = New Recordset
        End If

        Open_Records("Users", CursorLocationEnum.adUseServer, "Process Users", rstUsers)

        With rstUsers
            Do Until .EOF
                ' A disabled row jumps straight to MoveNext, so it takes no slot and does not
                ' raise the count.
                If .Fields("Enabled").Value = False Then GoTo UserRecordNotEnabled
                Total_User_Database_Settings = Total_User_Database_Settings + 1
                ' Grows the array by one and keeps earlier entries; for example the third enabled
                ' row sets the count to 3 and fills slot 2.
                ReDim Preserve User_Database_Settings(Total_User_Database_Settings - 1)

                ' Folder IDs, store IDs and index database paths pass through Check_For_Null,
                ' while the Exchange fields below use the number and string variants.
                User_Database_Settings(Total_User_Database_Settings - 1).strContactFolderEntryID =
                    Check_For_Null(.Fields("Contact_Folder_EntryID"))
                User_Database_Settings(Total_User_Database_Settings - 1).strContactFolderStoreID =
                    Check_For_Null(.Fields("Contact_Folder_StoreID"))
                User_Database_Settings(Total_User_Database_Settings - 1).strContacts_Index_Database =
                    Check_For_Null(.Fields("User_Contacts_Database"))

                User_Database_Settings(Total_User_Database_Settings - 1).strMeetingsCallsFolderEntryID =
                    Check_For_Null(.Fields("Calendar_Folder_EntryID"))
                User_Database_Settings(Total_User_Database_Settings - 1).strMeetingsCallsFolderStoreID =
                    Check_For_Null(.Fields("Calendar_Folder_StoreID"))
                User_Database_Settings(Total_User_Database_Settings - 1).strCalendar_Index_Database =
                    Check_For_Null(.Fields("User_Activities_Database"))

                User_Database_Settings(Total_User_Database_Settings - 1).strTasksFolderEntryID =
                    Check_For_Null(.Fields("Todo_Folder_EntryID"))
                User_Database_Settings(Total_User_Database_Settings - 1).strTasksFolderStoreID =
                    Check_For_Null(.Fields("Todo_Folder_StoreID"))

                User_Database_Settings(Total_User_Database_Settings - 1).strTasks_Index_Database =
                    Check_For_Null(.Fields("User_Tasks_Database"))

                User_Database_Settings(Total_User_Database_Settings - 1).strProfileName = Check_For_Null(.Fields("Outlook_Profile_Name"))
                User_Database_Settings(Total_User_Database_Settings - 1).strProfilePassword = Check_For_Null(.Fields("Outlook_Profile_Password"))

                User_Database_Settings(Total_User_Database_Settings - 1).iOutlookOrExchange =
                    Check_For_DBNull_Number(.Fields("Outlook_OR_Exchange"))
                User_Database_Settings(Total_User_Database_Settings - 1).strExchangeServerName =
                    Check_For_DBNull_String_No_Value(.Fields("Exchange_Server_Name"))
                User_Database_Settings(Total_User_Database_Settings - 1).strExchangeUserName =
                    Check_For_DBNull_String_No_Value(.Fields("Exchange_Server_MailboxName"))
                User_Database_Settings(Total_User_Database_Settings - 1).strExchangePassword =
                    Check_For_DBNull_String_No_Value(.Fields("Exchange_Server_Password"))

                ' UserName, ACT_Item_ID and ID are assigned straight from .Value, with no null
                ' helper.
                User_Database_Settings(Total_User_Database_Settings - 1).strACTUsername = .Fields("UserName").Value
                User_Database_Settings(Total_User_Database_Settings - 1).strACTUniqueID = .Fields("ACT_Item_ID").Value

                ' Keeps the Users table ID so this slot can be traced back to its source row.
                User_Database_Settings(Total_User_Database_Settings - 1).iIndexID = .Fields("ID").Value
UserRecordNotEnabled:
                .MoveNext()
            Loop
        End With

    End Sub

    ''' <summary>
    ''' Parses a template where each field is written as [Field] inside an angle-bracket segment,
    ''' such as "&lt;Tel: [Business Phone]$(CR)$&gt;". It records one entry per bracketed field. It
    ''' returns False and reports a syntax error on an unmatched "[", a missing "&lt;" before it, or
    ''' a missing "&gt;" after it.
    ''' </summary>
    Public Function Construct_Build_Structure(ByVal strBuildString As String) As Boolean
        Dim iCounter As Integer
        Dim intStartReplace As Integer
        Dim intEndReplace As Integer
        Dim strCloseBracketFound As Integer
        Dim strACTVariableFieldTitle As String

        Try
            ' Each call restarts the parse: earlier entries are dropped and the count is reset, so
            ' the build step sees only the latest template's fields.
            ReDim CustomFieldsBuildStructure(0)
            Total_Custom_Fields = 0
            ' InStr is 1-based and returns 0 when no "[" remains, which ends the loop.
            intStartReplace = InStr(1, strBuildString, "[", CompareMethod.Binary)
            Do While intStartReplace > 0

                ' The "]" search starts at the "[" position; with no "]" after it, the Else branch
                ' fails the whole parse.
                strCloseBracketFound = InStr(intStartReplace, strBuildString, "]", CompareMethod.Binary)
                If strCloseBracketFound > 0 Then
                    strACTVariableFieldTitle = Mid(strBuildString, intStartReplace, strCloseBracketFound - intStartReplace + 1)

                    ' Walks backward to the nearest "<". If there is none, the position reaches 0,
                    ' Mid raises, and the outer Catch returns False.
                    iCounter = intStartReplace
                    Do While Mid(strBuildString, iCounter, 1) <> "<"
                        iCounter = iCounter - 1
                    Loop

                    ' Walks forward from "]" to the next ">", failing when the end of the string
                    ' is reached first.
                    intEndReplace = strCloseBracketFound
                    Do While Mid(strBuildString, intEndReplace, 1) <> ">"
                        If intEndReplace >= Len(strBuildString) Then
                            PCRM_Status_Handling_Module("Syntax Error on creation of variable array.", True, 0)
                            Return False
                        End If
                        intEndReplace = intEndReplace + 1
                    Loop

                    Try
                        Total_Custom_Fields = Total_Custom_Fields + 1
                        ' ReDim Preserve to Total_Custom_Fields allocates one slot more than the
                        ' count; readers rely on the count, not the array length.
                        ReDim Preserve CustomFieldsBuildStructure(Total_Custom_Fields)
                        ' For "<Tel: [Business Phone]>" this stores "[Business Phone]", then
                        ' "Business Phone" with both brackets removed, then the whole "<Tel:
                        ' [Business Phone]>" segment.
                        CustomFieldsBuildStructure(Total_Custom_Fields - 1).strACTVariableString =
                            Mid(strBuildString, intStartReplace, strCloseBracketFound - intStartReplace + 1)
                        CustomFieldsBuildStructure(Total_Custom_Fields - 1).strACTVariable =
                            Replace(CustomFieldsBuildStructure(Total_Custom_Fields - 1).strACTVariableString, "[", "",
                                    1, -1, CompareMethod.Binary)
                        CustomFieldsBuildStructure(Total_Custom_Fields - 1).strACTVariable =
                            Replace(CustomFieldsBuildStructure(Total_Custom_Fields - 1).strACTVariable, "]", "", 1, -1,
                                    CompareMethod.Binary)
                        ' This exact segment text, angle brackets included, is what
                        ' Build_Text_From_Custom_Fields later searches for and replaces.
                        CustomFieldsBuildStructure(Total_Custom_Fields - 1).strACTFullVariableString =
                            Mid(strBuildString, iCounter, intEndReplace - iCounter + 1)

                        ' we also need the acctual variables name
                        CustomFieldsBuildStructure(Total_Custom_Fields - 1).strACTOutlookInternalVariableName =
                            Get_ACT_Variable_Name_From_Fields_List(CustomFieldsBuildStructure(Total_Custom_Fields - 1) _
                                                                   .strACTVariable)

                    Catch ex As Exception
                        PCRM_Status_Handling_Module("Syntax Error on creation of variable array.", True, 0)
                        Return False
                    End Try
                Else
                    PCRM_Status_Handling_Module("Syntax Error on creation of variable array.", True, 0)
                    Return False
                End If

                ' The next "[" search starts at the "]" just handled, so the scan moves forward
                ' through the template.
                intStartReplace = InStr(strCloseBracketFound, strBuildString, "[", CompareMethod.Binary)
            Loop
        Catch ex As Exception
            PCRM_Status_Handling_Module("Syntax Error on creation of variable array.", True, 0)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Linear search of ListFieldsToConvert by item caption; the first match returns element 1 of
    ''' its coded Tag, and no match leaves "".
    ''' </summary>
    Private Function Get_ACT_Variable_Name_From_Fields_List(ByVal strACTVariableToFind As String) As String
        Dim iCounter As Integer

        Get_ACT_Variable_Name_From_Fields_List = ""

        For iCounter = 0 To frmMainInterface.ListFieldsToConvert.Items.Count - 1
            If frmMainInterface.ListFieldsToConvert.Items.Item(iCounter).Text = strACTVariableToFind Then
                Get_ACT_Variable_Name_From_Fields_List =
                    Get_Item_From_Coded_String(frmMainInterface.ListFieldsToConvert.Items.Item(iCounter).Tag, 1)
                Exit Function
            End If
        Next iCounter

    End Function

    ''' <summary>
    ''' Expects Construct_Build_Structure to have parsed the same template first. Each recorded
    ''' segment is replaced with the contact's value, or removed when the value is empty, and "" is
    ''' returned after any error.
    ''' </summary>
    Public Function Build_Text_From_Custom_Fields(ByVal strBuildString As String, ByRef ACT_Contact_Item As Contact) _
        As String
        Dim iCount As Integer
        Dim strFoundText As String
        Dim strText As String
        Dim actFieldDescriptor As ContactFieldDescriptor
        Dim actPhoneFieldDescriptor As Act.Framework.Phones.PhoneNumberFieldDescriptor
        Dim oPhone As Act.Framework.Phones.PhoneNumber

        On Error GoTo ErrorHandler

        Build_Text_From_Custom_Fields = strBuildString

        ' Strips CR, LF and tab from the template, so output line breaks come only from $(CR)$
        ' markers. A segment is matched as exact text, so it must not contain these characters.
        Build_Text_From_Custom_Fields = Replace(Build_Text_From_Custom_Fields, vbCr, "", 1, -1, CompareMethod.Binary)
        Build_Text_From_Custom_Fields = Replace(Build_Text_From_Custom_Fields, vbLf, "", 1, -1, CompareMethod.Binary)
        Build_Text_From_Custom_Fields = Replace(Build_Text_From_Custom_Fields, vbTab, "", 1, -1, CompareMethod.Binary)

        For iCount = 0 To Total_Custom_Fields - 1
            strText = ""

            ' The field descriptor is looked up by the internal name resolved during parsing, not
            ' by the caption shown in the template.
            actFieldDescriptor = ACTFM.Contacts.GetContactFieldDescriptor(
                CustomFieldsBuildStructure(iCount).strACTOutlookInternalVariableName, True)

            ' Phone fields are read through the phone manager as a PhoneNumber object, and its
            ' formatted text is used; a missing number becomes "".
            If actFieldDescriptor.ACTFieldType = Act.Framework.Database.FieldDataType.Phone Then
                actPhoneFieldDescriptor =
                    ACTFM.PhoneManager.GetPhoneNumberFieldDescriptor(
                        CustomFieldsBuildStructure(iCount).strACTOutlookInternalVariableName)
                oPhone = actPhoneFieldDescriptor.GetValue(ACT_Contact_Item)
                If oPhone Is Nothing Then
                    strText = ""
                Else
                    strText = oPhone.FormattedNumber
                End If
            Else
                ' Any other field value is assigned to a String, and Nothing becomes "" so the
                ' length test below works.
                strText = actFieldDescriptor.GetValue(ACT_Contact_Item)
                If strText Is Nothing Then strText = ""

            End If

            ' An empty value removes the whole segment, label included. For example, "<Fax:
            ' [Fax]>" disappears entirely for a contact with no fax.
            If Len(strText) = 0 Then
                Build_Text_From_Custom_Fields =
                    Replace(Build_Text_From_Custom_Fields, CustomFieldsBuildStructure(iCount).strACTFullVariableString,
                            "", 1, -1, CompareMethod.Binary)
            Else
                ' Puts the value in place of "[Field]" inside the segment, then drops the angle
                ' brackets and turns $(CR)$ into CRLF. Every occurrence of the segment is
                ' replaced, since the count argument is -1.
                strFoundText =
                    Replace(CustomFieldsBuildStructure(iCount).strACTFullVariableString,
                            CustomFieldsBuildStructure(iCount).strACTVariableString, strText, 1, -1, CompareMethod.Binary)
                ' The bracket stripping runs after substitution, so any "<" or ">" inside the
                ' field value is removed too.
                strFoundText = Replace(strFoundText, "<", "", 1, -1, CompareMethod.Binary)
                strFoundText = Replace(strFoundText, ">", "", 1, -1, CompareMethod.Binary)
                strFoundText = Replace(strFoundText, "$(CR)$", vbCrLf, 1, -1, CompareMethod.Binary)
                Build_Text_From_Custom_Fields =
                    Replace(Build_Text_From_Custom_Fields, CustomFieldsBuildStructure(iCount).strACTFullVariableString,
                            strFoundText, 1, -1, CompareMethod.Binary)
            End If
        Next iCount

        ' Markers and angle brackets that sit outside any recorded segment are converted or
        ' removed here as well.
        Build_Text_From_Custom_Fields = Replace(Build_Text_From_Custom_Fields, "$(CR)$", vbCrLf, 1, -1,
                                                CompareMethod.Binary)
        Build_Text_From_Custom_Fields = Replace(Build_Text_From_Custom_Fields, "<", "", 1, -1, CompareMethod.Binary)
        Build_Text_From_Custom_Fields = Replace(Build_Text_From_Custom_Fields, ">", "", 1, -1, CompareMethod.Binary)

ExitHandler:
        Exit Function

ErrorHandler:
        ' Any runtime error is reported and the result set to "", so an empty return can mean
        ' failure or a template whose fields were all empty.
        PCRM_Status_Handling_Module("Error on Build String from Variables. Err: " & Err.Description, True, 0)
        Build_Text_From_Custom_Fields = ""
        Resume ExitHandler

    End Function

    ''' <summary>
    ''' Runs a statement such as ALTER TABLE against the named Jet database file, then closes the
    ''' recordset; it returns 1 on success and -1 on error.
    ''' </summary>
    Public Function Act_On_Records_By_Database_Name(ByVal strQuery As Object, ByVal strCalling_Module As Object, ByRef rstRecordset As Recordset, ByVal strTargetDatabase As String) As Short
        Dim strActiveConnectionQuery As String

        On Error GoTo ErrorHandler

        ' The connection string is rebuilt on every call from MainDataProvider and the given file
        ' path, with the Jet database password option set.
        strActiveConnectionQuery = "Provider=" & MainDataProvider & ";Data Source=" & strTargetDatabase & ";Persist Security Info=False;Jet OLEDB:Database Password=YOUR_DB_PASSWORD"
        Act_On_Records_By_Database_Name = 1

        With rstRecordset

            ' State 1 is adStateOpen. A pending edit is cancelled before Close when the cursor is
            ' not at EOF, so the same recordset object can be reopened.
            If .State = 1 Then
                If .EOF = False Then .CancelUpdate()
                .Close()
            End If

            .ActiveConnection = strActiveConnectionQuery
            .CursorLocation = CursorLocationEnum.adUseClient
            .CursorType = CursorTypeEnum.adOpenKeyset
            .LockType = LockTypeEnum.adLockOptimistic
            ' No command type is given, so ADO decides how to read the statement text.
            .Open(strQuery)
        End With


        ' Closed right after opening, so no rows reach the caller; only the 1 or -1 return
        ' matters.
        Close_Records(rstRecordset)
        Exit Function

ErrorHandler:
        ' The report carries the error, the query text and the caller's module tag; Err is then
        ' cleared and -1 returned.
        PCRM_Status_Handling_Module(
            "Error: " & Err.Number & ", " & Err.Description & " Query: " & strQuery & " Module: " & strCalling_Module, True, 0)
        Err.Clear()
        Act_On_Records_By_Database_Name = -1
    End Function

    ''' <summary>
    ''' Opens a whole table from the named Jet file and leaves the recordset open for the caller; it
    ''' returns 1 on success and -1 on failure.
    ''' </summary>
    Public Function Open_Records_By_Database_Name(
        ByVal strQuery As Object, ByVal adUseClient_Or_Server As Object, ByVal strCalling_Module As Object, ByRef rstRecords As Recordset,
        ByVal strDatabaseName As String) As Short
        '*************************************************************************************************
        '* Procedure: (Function) Open_Records_By_Database_Name
        '* Purpose: Opens the database based on the Query and Database type sent
        '*
        '* Parameters: (in order) strQuery, adUseClient_Or_Server, strCalling_Module,
        '*                        rstRecords, strDatabaseName
        '*
        '* Returns: Open_Records_By_Database_Name
        '*
        '*************************************************************************************************

        Dim strActiveConnectionQuery As String

        Dim strMessage As String

        On Error GoTo ErrorHandler

        Open_Records_By_Database_Name = 1
        ' strMessage is moved forward as each step begins, so the error report names the last step
        ' reached; a failure inside Open reports OPN1006.
        strMessage = "OPN1000"

        ' I know this is ugly but it works so that I can work on other problems all day!
        strActiveConnectionQuery = "Provider=" & MainDataProvider & ";Data Source=" & strDatabaseName &
                                   ";Persist Security Info=False;Jet OLEDB:Database Password=YOUR_DB_PASSWORD"

        ' When the login-and-database debug flag is set, the provider and file path are traced;
        ' the password part of the string is left out.
        If DB_Level.iDB_Login_And_Database = True Then _
            PCRM_Status_Handling_Module("Open Records: Provider=" & MainDataProvider & ";Data Source=" & strDatabaseName, True, 0)
        strMessage = "OPN1001"

        With rstRecords
            ' An open recordset is closed first, with a pending edit cancelled when not at EOF, so
            ' the caller's object can be reused.
            If .State = ObjectStateEnum.adStateOpen Then
                If .EOF = False Then
                    .CancelUpdate()
                End If
                .Close()
            End If

            strMessage = "OPN1002"
            .ActiveConnection = strActiveConnectionQuery
            strMessage = "OPN1003"
            ' The caller passes the cursor location as an Object. A value that cannot convert
            ' raises an error, reported as OPN1003.
            .CursorLocation = CType(adUseClient_Or_Server, CursorLocationEnum)
            strMessage = "OPN1004"
            .CursorType = CursorTypeEnum.adOpenKeyset
            strMessage = "OPN1005"
            .LockType = LockTypeEnum.adLockOptimistic
            strMessage = "OPN1006"
            ' adCmdTableDirect makes ADO treat strQuery as a table name, not as SQL text, so the
            ' whole table is returned.
            .Open(strQuery, Options:=CommandTypeEnum.adCmdTableDirect)
            Open_Records_By_Database_Name = 1
        End With
ExitHandler:
        Exit Function

ErrorHandler:
        PCRM_Status_Handling_Module(
            "Error at " & strMessage & " Err Number: " & Err.Number & ", " & Err.Description & " Query: " & strQuery &
            " Module: " & strCalling_Module, True, 0)

        ' On failure -1 is returned and the error handler does not close the recordset.
        Open_Records_By_Database_Name = -1
        Resume ExitHandler

    End Function

    ''' <summary>
    ''' Checks the ListActivitiesToSync items whose activity IDs are stored in ActivitiesEnabled for
    ''' iUserID. It also sets each checked item's second column to Calendar or Tasks.
    ''' </summary>
    Public Sub Display_Activity_Selection_Options(iUserID As Integer)
        '*************************************************************************************************
        '* Procedure: Display_Activity_Selection_Options
        '* Purpose: Display check marks next to the activities that the user has perviously selected from
        '*          the Activities database selected.
        '*
        '* Called By: Form1.Chk_Activities_From_Index_Index_List_ItemCheck
        '*            frmContactsToSync.Form_Activate
        '*
        '* Calls: Open_Records
        '*        Close_Records
        '*
        '* Parameters: iUserID
        '*
        '*************************************************************************************************

        Dim strQuery As String
        Dim iCounter As Integer
        Dim rstActivitiesSelected As Recordset

        ' bolFirstTimeUp stays True while this routine changes check states and is set to False
        ' again at ExitHandler on every exit path.
        bolFirstTimeUp = True

        On Error GoTo ErrorHandler

        Do
            'Now check all the activities that have been selected in the past.
            For iCounter = 0 To frmMainInterface.ListActivitiesToSync.Items.Count - 1
                frmMainInterface.ListActivitiesToSync.Items(iCounter).Checked = False
                frmMainInterface.ListActivitiesToSync.Items(iCounter).SubItems(1).Text = ""
            Next iCounter

            rstActivitiesSelected = New Recordset
            strQuery = "Select * from ActivitiesEnabled where (Contact_Index_ID = " & iUserID & ");"

            ' A failed first open is treated as a missing table: the table is created and the open
            ' retried once, and a second failure shows a message and leaves.
            If Open_Records(strQuery, CursorLocationEnum.adUseClient, "DASO", rstActivitiesSelected) = -1 Then
                Create_Index_Tablename("", IndexTableType.iActivitiesEnabledTable)
                If Open_Records(strQuery, CursorLocationEnum.adUseClient, "DASO", rstActivitiesSelected) = -1 Then
                    MsgBox("Failed to create Enabled Activities Database. Contact vendor.example Support.")
                    GoTo ExitHandler
                End If
            End If

            ' The CalOrTask column is probed only when rows exist; an empty result leaves the loop
            ' without the probe.
            If rstActivitiesSelected.EOF = False Then
                'This is for version 1.5 to 1.6 compatibility
                On Error Resume Next
                ' Reading a missing column raises an error; under Resume Next the Err.Number test
                ' below detects it instead.
                Dim bolTest As Boolean = rstActivitiesSelected.Fields("CalOrTask").Value
                If Err.Number <> 0 Then
                    On Error GoTo ErrorHandler
                    Close_Records(rstActivitiesSelected)
                    rstActivitiesSelected = New Recordset
                    ' Adds the missing column, then the loop repeats, reopening the query and
                    ' probing again.
                    Act_On_Records("ALTER TABLE ActivitiesEnabled ADD CalOrTask BIT", "DASO: 001", rstActivitiesSelected)
                Else
                    On Error GoTo ErrorHandler
                    Exit Do
                End If
            Else
                Exit Do
            End If

            'End of addition for version 1.5 to 1.6 compatibility

        Loop

        If rstActivitiesSelected.EOF = False Then
            bolFirstTimeUp = True
            With rstActivitiesSelected
                Do Until .EOF
                    For iCounter = 0 To frmMainInterface.ListActivitiesToSync.Items.Count - 1
                        ' The item Tag is converted to Integer and compared with the stored
                        ' activity ID; the first matching item is checked, and rows with no
                        ' matching item are skipped.
                        If CInt(frmMainInterface.ListActivitiesToSync.Items(iCounter).Tag) = .Fields("ActivityIDEnabled").Value Then
                            frmMainInterface.ListActivitiesToSync.Items(iCounter).Checked = True
                            ' A CalOrTask of False marks the activity as Calendar; any other value
                            ' is shown as Tasks.
                            If rstActivitiesSelected.Fields("CalOrTask").Value = False Then
                                frmMainInterface.ListActivitiesToSync.Items(iCounter).SubItems(1).Text = "Calendar"
                            Else
                                frmMainInterface.ListActivitiesToSync.Items(iCounter).SubItems(1).Text = "Tasks"
                            End If
                            Exit For
                        End If
                    Next iCounter
                    .MoveNext()
                Loop
            End With
            bolFirstTimeUp = False
        End If

        'This is for version 1.5 to 1.6 compatibility
        If rstActivitiesSelected.EOF = False And rstActivitiesSelected.BOF = False Then
            rstActivitiesSelected.Move(0)
        End If
        'End of addition for version 1.5 to 1.6 compatibility

ExitHandler:
        ' Reached after success, a failed create-and-retry, and any error, so the recordset is
        ' closed and the flag reset in each case.
        Close_Records(rstActivitiesSelected)

        bolFirstTimeUp = False

        Exit Sub

ErrorHandler:
        ' Errors are reported with their description, then execution resumes at the cleanup above.
        PCRM_Status_Handling_Module("Error on Display Activity Selection Options. Err: " & Err.Description, True, 0)
        Resume ExitHandler

    End Sub

End Module
