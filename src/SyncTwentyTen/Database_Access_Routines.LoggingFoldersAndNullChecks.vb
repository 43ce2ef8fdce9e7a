' Reports progress and errors to the status form and a log file, waits without freezing the UI,
' and attaches the current user's Outlook contact, calendar and task folders through the shared
' RDOSession. It also loads Act! users into the main list and turns ADO field values into plain
' strings and integers. Error messages pass from PCRM_Status_Handling_Module to
' Write_Message_To_Log_File, while status text goes to a status-bar panel. Each Mount function
' reads the entry and store IDs for one User_Database_Settings index. It stores the opened folder
' and its MAPI table in module-level variables that later sync code reads.
Imports ACTFM110EXLib
Imports ADODB

Partial Module Database_Access_Routines

    ''' <summary>
    ''' Releases a COM object (ADO recordset, Redemption item). An object that is not COM holds no
    ''' COM reference, so there is nothing to release.
    ''' </summary>
    Public Sub Release_Com_Object(ByVal objComObject As Object)
        ' ReleaseComObject throws for an object that is not COM, so the IsComObject check turns
        ' such a call into a no-op.
        If System.Runtime.InteropServices.Marshal.IsComObject(objComObject) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(objComObject)
    End Sub

    ''' <summary>
    ''' With bolErrorMessage True the text is added to the warnings list and the log file; otherwise
    ''' it only replaces the text of panel iPanelToDisplay, which must exist in StatusBar1.Panels.
    ''' </summary>
    Public Sub PCRM_Status_Handling_Module(ByVal Error_Messages As String, ByVal bolErrorMessage As Boolean, Optional ByVal iPanelToDisplay As Integer = 0)

        If bolErrorMessage Then
            Dim Item_Added As ListViewItem
            Item_Added = frmStatusFormDisplay.listErrorWarnings.Items.Add(Error_Messages)
            Item_Added.EnsureVisible()
            ' DoEvents lets the form repaint while the caller keeps the UI thread busy in a long
            ' sync loop.
            System.Windows.Forms.Application.DoEvents()

            Write_Message_To_Log_File(Error_Messages)
        Else
            frmStatusFormDisplay.StatusBar1.Panels.Item(iPanelToDisplay).Text = Error_Messages
            System.Windows.Forms.Application.DoEvents()
        End If


    End Sub

    ''' <summary>
    ''' Appends one line, the current time then the message, to Log_Filename; WriteLine writes the
    ''' string wrapped in double quotes.
    ''' </summary>
    Public Sub Write_Message_To_Log_File(ByVal Error_Messages As String)

        Dim Item_Added As ListViewItem
        Dim iAttempts As Integer

        iAttempts = 0

Try_Again:

        Try
            ' The file number is fixed at 1, so a failed attempt must close it before the next
            ' open can reuse it.
            FileOpen(1, Log_Filename, OpenMode.Append)
            WriteLine(1, Now & " " & Error_Messages)

            Try
                FileClose(1)
            Catch excep As Exception
                Err.Clear()
            End Try

        Catch excep As Exception
            ' iAttempts counts failures; the fourth failure makes it 4, which is greater than 3,
            ' so at most four writes are tried.
            iAttempts = iAttempts + 1
    
            Try
                FileClose(1)
            Catch exce As Exception
                Err.Clear()
            End Try

            If iAttempts > 3 Then

                ' After the last failure only the list is updated, because writing the failure to
                ' the log would loop back here.
                Item_Added = frmStatusFormDisplay.listErrorWarnings.Items.Add("Failed to write to error log...")

                Item_Added.EnsureVisible()
                System.Windows.Forms.Application.DoEvents()

                Exit Sub

            End If
            ' The retry happens at once, with no delay between attempts.
            GoTo Try_Again
        End Try

    End Sub

    ''' <summary>
    ''' Busy-waits with DoEvents so the form stays responsive; zero or a negative count returns at
    ''' once, and iseconds is not changed despite being ByRef.
    ''' </summary>
    Public Sub pause_time(ByRef iseconds As Integer)

        Dim start_time As Date
        start_time = DateAdd(DateInterval.Second, iseconds, System.DateTime.Now) 'Set the value for time A seconds into the future

        ' DateDiff counts whole seconds, so the loop can end up to a second before the target
        ' time.
        Do While DateDiff(DateInterval.Second, System.DateTime.Now, start_time) > 0 'If the present is less than the future the code will continue unit time catches up

            System.Windows.Forms.Application.DoEvents()

        Loop

    End Sub

    Public Function Mount_Outlook_Contact_Folder(ByVal iUserIndex As Integer) As Boolean

        'Purpose: This Mounts the user's Outlook contact folder.

        On Error GoTo Check_Error

        Dim strErrorLocation As String
        Dim iEmptyOutlookFolderCheck As Object

        Mount_Outlook_Contact_Folder = False

        ' A user with no stored contact folder gets False without any log entry.
        If Len(User_Database_Settings(iUserIndex).strContactFolderEntryID) = 0 Then

            Exit Function

        End If

        strErrorLocation = "MOC1000"

        ' Under Resume Next a failed GetFolderFromID leaves the folder Nothing, which is handled
        ' below instead of jumping to Check_Error.
        If bolOnErrorResumeNext Then On Error Resume Next

        If DB_Level.iDB_Contacts_ACT_To_Outlook Then

            PCRM_Status_Handling_Module("Mount Outlook Contact Folder: EntryID: " & User_Database_Settings(iUserIndex).strContactFolderEntryID, True, 0)

        End If

        ' RDOContactFolder is shared, so a failed mount leaves it Nothing for later code.
        RDOContactFolder = RDOSession.GetFolderFromID(User_Database_Settings(iUserIndex).strContactFolderEntryID, User_Database_Settings(iUserIndex).strContactFolderStoreID)

        If RDOContactFolder Is Nothing Then

            ' Err.Description here holds the error that Resume Next suppressed during the lookup.
            PCRM_Status_Handling_Module("Error on GetFolderID in Mount Outlook Contact Folder for User: " & User_Database_Settings(iUserIndex).strACTUsername & "Err: " & Err.Description, True, 0)
            Err.Clear()

        Else

            ' The normal handler is restored so that the property read below reports through
            ' Check_Error.
            On Error GoTo Check_Error

            ' The property read here is the value that is logged as the folder's item count.
            iEmptyOutlookFolderCheck = RDOContactFolder(&H36020003L)

            If DB_Level.iDB_Contacts_ACT_To_Outlook Then

                PCRM_Status_Handling_Module("Mount Outlook Contact Folder: Item Count in folder: " & iEmptyOutlookFolderCheck, True, 0)

            End If

            strErrorLocation = "MOC1003"

            ' A value that is not numeric counts as a non-empty folder, so bolEmptyOutlookFolder
            ' is True only for a count of exactly 0.
            If IsNumeric(iEmptyOutlookFolderCheck) Then

                If iEmptyOutlookFolderCheck = 0 Then

                    bolEmptyOutlookFolder = True

                Else

                    bolEmptyOutlookFolder = False

                End If

            Else

                bolEmptyOutlookFolder = False

            End If


            strErrorLocation = "MOC1002"

            ' With Resume Next set again, a failure while getting the MAPI table does not stop the
            ' True result below.
            If bolOnErrorResumeNext Then On Error Resume Next

            MapiContactFolder = RDOContactFolder.Items.MAPITable

            strErrorLocation = "MOC1004"

            Mount_Outlook_Contact_Folder = True

        End If

Mount_Exit:

Exit Function

Check_Error:

        ' Logs the last location code reached together with both IDs so that a stale folder
        ' selection can be traced.
        PCRM_Status_Handling_Module("Error at" & strErrorLocation & " on Contact Folder for User: " & User_Database_Settings(iUserIndex).strACTUsername & "Err: " & Err.Description & "EntryID = " & User_Database_Settings(iUserIndex).strContactFolderEntryID & ", StoreID = " & User_Database_Settings(iUserIndex).strContactFolderStoreID, True, 0)

        Mount_Outlook_Contact_Folder = False
        Resume Mount_Exit

    End Function

    ''' <summary>
    ''' Follows the same pattern as the contact mount, but a missing folder or an error returns
    ''' False without any log entry.
    ''' </summary>
    Public Function Mount_Outlook_Calendar_Folder(ByVal iUserIndex As Integer) As Boolean

        Dim strEntryID As String
        Dim strStoreID As String
        Dim strErrorLocation As String


        strEntryID = User_Database_Settings(iUserIndex).strMeetingsCallsFolderEntryID

        If Len(strEntryID) = 0 Then

            Mount_Outlook_Calendar_Folder = False
            Exit Function

        End If

        strStoreID = User_Database_Settings(iUserIndex).strMeetingsCallsFolderStoreID

        strErrorLocation = "CT1008"

        On Error GoTo Check_Error

        If bolOnErrorResumeNext Then On Error Resume Next

        RDOAppointmentsFolder = RDOSession.GetFolderFromID(strEntryID, strStoreID)

        ' The error is cleared so that a Resume Next failure is not seen by later Err checks.
        If RDOAppointmentsFolder Is Nothing Then

            Err.Clear()

            Mount_Outlook_Calendar_Folder = False
            Exit Function

        End If

        On Error GoTo Check_Error


        strErrorLocation = "CL1008-3"

        MapiCalendarFolder = RDOAppointmentsFolder.Items.MAPITable

        strErrorLocation = "CT1009-4"

        Mount_Outlook_Calendar_Folder = True

Mount_Exit:

Exit Function

Check_Error:

        Mount_Outlook_Calendar_Folder = False
        Resume Mount_Exit

    End Function

    ''' <summary>
    ''' Mounts the task folder the same way; RDOTaskFolder and MapiTasksFolder are set only when the
    ''' lookup succeeds.
    ''' </summary>
    Public Function Mount_Outlook_Task_Folder(ByVal iUserIndex As Integer) As Boolean

        Dim strEntryID As String
        Dim strStoreID As String
        Dim strErrorLocation As String


        strErrorLocation = "CS1005 - Incorrect Task Folder (reset the folder using the pick folder button)"

        strEntryID = User_Database_Settings(iUserIndex).strTasksFolderEntryID

        If Len(strEntryID) = 0 Then

            Mount_Outlook_Task_Folder = False
            Exit Function

        End If

        strStoreID = User_Database_Settings(iUserIndex).strTasksFolderStoreID

        strErrorLocation = "CT1006"

        On Error GoTo Check_Error

        If bolOnErrorResumeNext Then On Error Resume Next

        RDOTaskFolder = RDOSession.GetFolderFromID(strEntryID, strStoreID)

        If RDOTaskFolder Is Nothing Then

            Err.Clear()
            Mount_Outlook_Task_Folder = False
            Exit Function

        End If

        On Error GoTo Check_Error

        MapiTasksFolder = RDOTaskFolder.Items.MAPITable

        strErrorLocation = "CT1007"

        Mount_Outlook_Task_Folder = True

Mount_Exit:

Exit Function

Check_Error:

        Mount_Outlook_Task_Folder = False
        Resume Mount_Exit

    End Function

    ''' <summary>
    ''' Fills frmMainInterface.ListUsers with one item per Act! user row, marking enabled users as
    ''' checked and inactive users in italics.
    ''' </summary>
    Public Sub User_Data_Retrieve_To_List()

        'Purpose: Establish Act! Users.

        Dim strErrorLocation As String
        Dim itmUsers As ListViewItem
        Dim ixCounter As Integer
        Dim ixMax As Integer

        On Error GoTo DB_Exception

        ' An existing recordset object is reused; Close_Records at DB_Exit closes it again on both
        ' success and error.
        If rstUsers Is Nothing Then
            rstUsers = New ADODB.Recordset
        End If

        Open_Records("Users", CursorLocationEnum.adUseClient, "Retrieve_User", rstUsers)

        strErrorLocation = "7839098-1"

        ' MoveFirst on an empty recordset would raise an error, so it runs only when rows exist.
        If rstUsers.BOF = False And rstUsers.RecordCount > 0 Then

            rstUsers.MoveFirst()

        End If

        ' A client-side cursor gives an accurate RecordCount, which sets the loop bound.
        ixMax = rstUsers.RecordCount

        strErrorLocation = "7839098-2"

        For ixCounter = 1 To ixMax

            strErrorLocation = "7839098-3"

            ' With a single-user limit, disabled accounts other than the admin login are left out,
            ' so they cannot be selected.
            If iMaxNumberOfUsers = 1 Then

                'If the DB is set to work against just one user
                'then a disabled user whose login name differs from
                'the admin login is not placed in the list.

                If Check_For_DBNull_String_With_Value(rstUsers.Fields("UserNameLogin").Value) <> frmMainInterface.txtAdminUsername.Text Then

                    If rstUsers.Fields("Enabled").Value = False Then

                        ' Skipped rows still reach MoveNext, which keeps the counter and the
                        ' cursor in step.
                        GoTo SkipDatabaseUserName

                    End If

                End If

            End If

            itmUsers = frmMainInterface.ListUsers.Items.Add(Check_For_Null(rstUsers.Fields("UserName")))

            strErrorLocation = "7839098-4"

            If rstUsers.Fields("Enabled").Value = True Then

                itmUsers.Checked = True

            Else

                itmUsers.Checked = False

            End If

            strErrorLocation = "7839098-5"

            ' The tag packs both IDs between markers; for example, ID 5 and ACT_Item_ID "a1" give
            ' "-:::-5-:::-a1-:::-".
            itmUsers.Tag = "-:::-" & rstUsers.Fields("ID").Value & "-:::-" & Check_For_Null(rstUsers.Fields("ACT_Item_ID")) & "-:::-"

            If Not CBool(rstUsers.Fields("IsActive").Value) Then

                itmUsers.Font = New System.Drawing.Font("Arial", 8, System.Drawing.FontStyle.Italic)

            End If

SkipDatabaseUserName:

            strErrorLocation = "7839098-6"

            rstUsers.MoveNext()

            strErrorLocation = "7839098-7"

        Next

' Reached after the loop and also by Resume after an error, so closing and the header count always
' run.
DB_Exit:

        strErrorLocation = "7839098-8"

        Close_Records(rstUsers)

        strErrorLocation = "7839098-9"

        ' For example, 12 listed users give the header "Act! Users (12)"; skipped users are not
        ' counted.
        frmMainInterface.ListUsers.Columns(0).Text = "Act! Users (" & frmMainInterface.ListUsers.Items.Count & ")"

Exit Sub

DB_Exception:

        MsgBox("Error: " & strErrorLocation & " on User Data Retrieve to List. Error: " & Err.Description)
        Resume DB_Exit

    End Sub

    ''' <summary>
    ''' A DBNull field gives ""; any other value is converted to String implicitly.
    ''' </summary>
    Public Function Check_For_Null(ByVal DatabaseField As ADODB.Field) As String

        'Purpose: Confirm Data 

        If IsDBNull(DatabaseField.Value) Then

            Return ""

        Else

            Return DatabaseField.Value

        End If

    End Function

    Public Function Check_For_Null_String(ByRef strStringToTest As String) As String

        'Purpose: Confirm Data 

        If strStringToTest Is Nothing Then

            Return ""

        Else

            Return strStringToTest

        End If

    End Function

    ''' <summary>
    ''' Or evaluates both tests; IsDBNull(Nothing) is False, so Nothing is caught by the first test.
    ''' </summary>
    Public Function Check_For_Null_String_Using_ToString(ByRef strStringToTest As Object) As String

        'Purpose: Confirm Data 

        If strStringToTest Is Nothing Or IsDBNull(strStringToTest) Then

            Return ""

        Else

            Return strStringToTest.ToString

        End If

    End Function

    ''' <summary>
    ''' Takes a field-like object and reads its value late-bound, returning "" for DBNull.
    ''' </summary>
    Public Function Check_For_DBNull_String_No_Value(ByRef strStringToTest As Object) As String

        'Purpose: Confirm Data 

        If strStringToTest Is Nothing Or IsDBNull(strStringToTest.value) Then

            Return ""

        Else

            Return strStringToTest.value.tostring

        End If

    End Function

    Public Function Check_For_DBNull_String_With_Value(ByRef strStringToTest As Object) As String

        'Purpose: Confirm Data 

        If strStringToTest Is Nothing Or IsDBNull(strStringToTest) Then

            Return ""

        Else

            Return strStringToTest.ToString

        End If

    End Function


    ''' <summary>
    ''' Any error, such as a value that cannot convert to Integer, goes to E0 and returns 0.
    ''' </summary>
    Public Function Check_For_DBNull_Number(ByRef strNumberToTest As Object) As Integer

        'Purpose: Confirm Data 

        On Error GoTo E0

        If strNumberToTest Is Nothing Or IsDBNull(strNumberToTest.value) Then

            Return 0

        Else

            Return strNumberToTest.value

        End If

E1:

        Exit Function

E0:

        Err.Clear()
        Check_For_DBNull_Number = 0
        Resume E1

    End Function

    ''' <summary>
    ''' Replaces double quotes with ":::D:::" and single quotes with ":::Q:::", so a"b'c becomes
    ''' a:::D:::b:::Q:::c; Unique_ID_Reverse_Fixer undoes it.
    ''' </summary>
    Public Function Unique_ID_Fixer(ByVal strUniqueID As String) As String

        Dim strFixedUniqueID As String

        strFixedUniqueID = Replace(strUniqueID, Chr(34), ":::D:::")

        Unique_ID_Fixer = Replace(strFixedUniqueID, Chr(39), ":::Q:::")

    End Function

    Public Function Unique_ID_Reverse_Fixer(ByVal strUniqueID As String) As String

        Dim strFixedUniqueID As String

        ' The markers are restored in the opposite order from how they were applied; since they do
        ' not overlap, the order does not affect the result.
        strFixedUniqueID = Replace(strUniqueID, ":::D:::", Chr(34))

        Unique_ID_Reverse_Fixer = Replace(strFixedUniqueID, ":::Q:::", Chr(39))

    End Function

    ''' <summary>
    ''' DBNull gives 0; other values are converted to Integer implicitly.
    ''' </summary>
    Public Function iDBInteger(ByVal IntegerValue As ADODB.Field) As Integer

        'Purpose: Confirm Data 

        If IsDBNull(IntegerValue.Value) Then

            Return 0

        Else

            Return IntegerValue.Value

        End If

    End Function

    Public Sub Close_And_Clear_ACT_Database_Object()

        'Purpose: Close the connection to ACT.

        If Not ACTFM Is Nothing Then

            ACTFM.LogOff()
            ' Clearing the reference after LogOff makes a second call do nothing.
            ACTFM = Nothing

        End If

    End Sub

End Module
