' Loads email-integration settings from the database into shared arrays and per-user settings, and
' supplies helpers used while emails are processed. Bounce identifiers and exceptions, inbox and
' sent-items exclusion rules, and round-robin user lists are read with Open_Records into module
' state such as Bounced_Email_IDs, Current_Database_Settings and User_Database_Settings. Each
' recordset is closed with Close_Records, and errors are logged through
' PCRM_Status_Handling_Module. Other routines pick the ID to use for a recurring ACT activity,
' find ACT contacts by email address, write a report of unmatched addresses and set a user's
' integration start date. Routines that take iUserIndex read User_Database_Settings at that index,
' so that array must be filled first.
Imports System.Security.AccessControl
Imports Act.Shared.Utilities
Imports ADODB
Imports System.Math
Imports System.Speech.Synthesis
Imports System.Data.OleDb
Imports Act.Framework.Lookups
Imports Act.Framework.Contacts
Imports System.IO
Imports Act.Framework.Users

Partial Module Database_Access_Routines
    ''' <summary>
    ''' Splits a comma-separated list into trimmed, upper-cased entries and drops empty ones.
    ''' Example: "a.com, ,b.com" becomes "A.COM, ,B.COM"; the first pass takes "A.COM", the second
    ''' finds an empty entry and skips it, and "B.COM" is left as the remainder. The result is
    ''' {"A.COM","B.COM"}. An empty or all-comma input yields Nothing rather than an empty array, so
    ''' callers must test for Nothing before calling UBound.
    ''' </summary>
    Private Function Parse_Email_Exceptions(strExceptions As String) As Array
        Dim strRemaining As String
        Dim strExceptionList() As String = Nothing
        Dim strEntry As String = ""
        strRemaining = UCase(strExceptions)
        Dim iCommaPos As Integer = InStr(strRemaining, ",")
        Do While iCommaPos > 0
            strEntry = Trim(Left(strRemaining, iCommaPos - 1))
            If Len(strEntry) > 0 Then
                If strExceptionList Is Nothing Then
                    ReDim strExceptionList(0)
                    strExceptionList(0) = Trim(strEntry)
                Else
                    ReDim Preserve strExceptionList(UBound(strExceptionList) + 1)
                    strExceptionList(UBound(strExceptionList)) = Trim(strEntry)
                End If
            End If
            ' Keeps only the text after the comma. Trimming lets a following comma sit at position
            ' 1, which gives an empty entry that is then skipped.
            strRemaining = Trim(Right(strRemaining, Len(strRemaining) - iCommaPos))
            iCommaPos = InStr(strRemaining, ",")
        Loop
        ' Whatever follows the last comma, or the whole input when it has no comma, becomes the
        ' final entry.
        If Len(strRemaining) > 0 Then
            If strExceptionList Is Nothing Then
                ReDim strExceptionList(0)
            Else
                ReDim Preserve strExceptionList(UBound(strExceptionList) + 1)
            End If
            strExceptionList(UBound(strExceptionList)) = Trim(strRemaining)
        End If
        Return strExceptionList
    End Function

    ''' <summary>
    ''' Fills Bounced_Email_IDs and then Bounced_Email_Exceptions from two tables, upper-casing the
    ''' text it reads. ReDim with the record count gives count+1 slots, so the last slot stays empty
    ''' while the Total_ variables hold the true count. If the identifiers table has no rows, the
    ''' routine jumps to the end and the exceptions list is not loaded either.
    ''' </summary>
    Private Sub Setup_Bounced_Emails_Lists()
        On Error GoTo SBEL_Error
        Dim rsBounced_Emails As New ADODB.Recordset

        Open_Records("BouncedEmailsIDs", ADODB.CursorLocationEnum.adUseServer, "SBEL: 1", rsBounced_Emails)
        With rsBounced_Emails
            If .RecordCount > 0 Then
                Total_Bounced_Email_IDs = .RecordCount
                ReDim Bounced_Email_IDs(Total_Bounced_Email_IDs)
            Else
                GoTo SBEL_End
            End If
            If Not .BOF Then .MoveFirst()
            Dim iIndex As Integer = 0
            Do While Not .EOF
                With Bounced_Email_IDs(iIndex)
                    .strStringIdentifier = UCase(rsBounced_Emails.Fields("Bounced_Emails_IDS").Value)
                End With

                ' The flag is copied unchanged from the bolBeginOfSubject column for the same
                ' entry index.
                Bounced_Email_IDs(iIndex).bolBeginingOfString = .Fields("bolBeginOfSubject").Value
                iIndex += 1
                .MoveNext()
            Loop
        End With

        Close_Records(rsBounced_Emails)

        ' A new Recordset object is created for the second table, because SBEL_End closes
        ' whichever recordset is current at that point.
        rsBounced_Emails = New ADODB.Recordset
        Open_Records("BouncedEmailsExceptions", ADODB.CursorLocationEnum.adUseServer, "SBEL: 2", rsBounced_Emails)
        With rsBounced_Emails
            If .RecordCount > 0 Then
                Total_Bounced_Email_Exceptions = .RecordCount
                ReDim Bounced_Email_Exceptions(Total_Bounced_Email_Exceptions)
            Else
                GoTo SBEL_End
            End If
            If Not .BOF Then .MoveFirst()
            Dim iIndex As Integer = 0
            Do While Not .EOF
                Bounced_Email_Exceptions(iIndex) = UCase(.Fields("Bounced_Emails_Exceptions").Value)
                iIndex += 1
                .MoveNext()
            Loop
        End With

SBEL_End:
        Close_Records(rsBounced_Emails)
        Exit Sub

' Any error is logged and execution resumes at SBEL_End so the recordset is still closed. Entries
' read before the error stay in the arrays.
SBEL_Error:
        PCRM_Status_Handling_Module("Error on SBEL. Error: " & Err.Description)
        Resume SBEL_End
    End Sub

    ''' <summary>
    ''' Rebuilds the inbox exclusion rules in Current_Database_Settings. The count is reset to 0 and
    ''' the array to a single slot first, so calling it again replaces the rules instead of adding
    ''' to them. Each row grows the array to count+1, which leaves one spare slot past the last
    ''' rule. Example: two rows give a count of 2 and indexes 0 to 2, with rules at 0 and 1.
    ''' </summary>
    Public Sub Setup_Inbox_Exceptions()
        Dim rsExclusions As New Recordset
        On Error GoTo SIE_Error

        Current_Database_Settings.iInbox_Total_Exclusion = 0
        ReDim Current_Database_Settings.Inbox_Exclusion_Array(0)

        Open_Records("Inbox_Exclusions", ADODB.CursorLocationEnum.adUseServer, "Setup Global Inbox Exceptions", rsExclusions)

        Do While Not rsExclusions.EOF
            Dim strFieldName As String = "CS1016"

            With Current_Database_Settings
                .iInbox_Total_Exclusion += 1
                ' Preserve keeps the rules already stored while the array grows by one slot.
                ReDim Preserve .Inbox_Exclusion_Array(.iInbox_Total_Exclusion)
                .Inbox_Exclusion_Array(.iInbox_Total_Exclusion - 1).strFieldValue = rsExclusions.Fields("InboxValue").Value
                .Inbox_Exclusion_Array(.iInbox_Total_Exclusion - 1).iOperand = rsExclusions.Fields("InboxOperand").Value
                .Inbox_Exclusion_Array(.iInbox_Total_Exclusion - 1).strFieldName = rsExclusions.Fields("InboxField").Value
                ' The field type is derived from the stored field name through
                ' Get_Outlook_Field_Type, so it is computed when the rules are loaded rather than
                ' read from the table.
                .Inbox_Exclusion_Array(.iInbox_Total_Exclusion - 1).iFieldType = Get_Outlook_Field_Type(.Inbox_Exclusion_Array(.iInbox_Total_Exclusion - 1).strFieldName)

            End With

            rsExclusions.MoveNext()
        Loop


SIE_End:
        Close_Records(rsExclusions)
        Exit Sub

' After an error, the rules read so far stay in place with a count that matches them, and the
' recordset is still closed at SIE_End.
SIE_Error:
        PCRM_Status_Handling_Module("Error on Setup Inbox Exceptions. Error: " & Err.Description)
        Resume SIE_End
    End Sub

    ''' <summary>
    ''' Works the same way as Setup_Inbox_Exceptions but reads the Sent_Items_Exclusions table and
    ''' its SentItem columns into the sent-items count and array.
    ''' </summary>
    Public Sub Setup_Sent_Items_Exceptions()
        Dim rsExclusions As ADODB.Recordset
        rsExclusions = New ADODB.Recordset
        On Error GoTo SSI_Error

        Current_Database_Settings.iSent_Items_Total_Exclusion = 0
        ReDim Current_Database_Settings.Sent_Items_Exclusion_Array(0)

        Open_Records("Sent_Items_Exclusions", ADODB.CursorLocationEnum.adUseServer, "Setup Global Sent Items Exceptions", rsExclusions)

        Do While Not rsExclusions.EOF
            Dim strFieldName As String = "CS1016"

            With Current_Database_Settings
                .iSent_Items_Total_Exclusion += 1
                ' As with the inbox rules, the array always has one more slot than
                ' iSent_Items_Total_Exclusion.
                ReDim Preserve .Sent_Items_Exclusion_Array(.iSent_Items_Total_Exclusion)
                .Sent_Items_Exclusion_Array(.iSent_Items_Total_Exclusion - 1).strFieldValue = rsExclusions.Fields("SentItemValue").Value
                .Sent_Items_Exclusion_Array(.iSent_Items_Total_Exclusion - 1).iOperand = rsExclusions.Fields("SentItemOperand").Value
                .Sent_Items_Exclusion_Array(.iSent_Items_Total_Exclusion - 1).strFieldName = rsExclusions.Fields("SentItemField").Value
                .Sent_Items_Exclusion_Array(.iSent_Items_Total_Exclusion - 1).iFieldType = Get_Outlook_Field_Type(.Sent_Items_Exclusion_Array(.iSent_Items_Total_Exclusion - 1).strFieldName)

            End With

            rsExclusions.MoveNext()
        Loop

SSI_End:
        Close_Records(rsExclusions)
        Exit Sub

SSI_Error:
        PCRM_Status_Handling_Module("Error on Setup Sent Items Exceptions. Error: " & Err.Description)
        Resume SSI_End
    End Sub

    ''' <summary>
    ''' Sets EmailIntegrationStartDate for one user's EmailSettings row to one day before the given
    ''' date, keeping the time of day. The row is then read back and the stored value is logged. If
    ''' no row exists for the user's iIndexID, nothing is written.
    ''' </summary>
    Public Sub Update_Email_Integration_Date_For_User(iUserIndex As Integer, dNewEmailIntegrationDate As Date)
        Dim rsEmailSettings As Recordset
        Dim strSQL As String
        On Error GoTo UEIDFU_Error

        ' CDate("12:00:00AM") equals the default, uninitialised Date value. A date left at that
        ' default is replaced by the current date and time.
        If CDate("12:00:00AM") = dNewEmailIntegrationDate Then dNewEmailIntegrationDate = Now

        rsEmailSettings = New ADODB.Recordset
        Dim strLocation As String = "UEIDFU 0001"
        strSQL = "Select * from EmailSettings where (UserID = " & User_Database_Settings(iUserIndex).iIndexID & ");"
        Open_Records(strSQL, ADODB.CursorLocationEnum.adUseClient, "UES-1", rsEmailSettings)
        If rsEmailSettings.EOF Then GoTo UEIDFU_End

        strLocation = "UEIDFU 0002"
        ' DateAdd subtracts one calendar day. For example, a value of noon on day D is stored as
        ' noon on day D minus one.
        rsEmailSettings.Fields("EmailIntegrationStartDate").Value = DateAdd(DateInterval.Day, -1, dNewEmailIntegrationDate)

        PCRM_Status_Handling_Module("UEIDFU 11: Email Integration Update Date: " & dNewEmailIntegrationDate & ", DB Field Setting: " & Check_DBNull_Date_No_Value(rsEmailSettings.Fields("EmailIntegrationStartDate")))
        strLocation = "UEIDFU 0003"
        ' strLocation is updated before each step so the error log names the last step reached.
        rsEmailSettings.Update()
        strLocation = "UEIDFU 0004"
        rsEmailSettings.Requery()
        strLocation = "UEIDFU 0005"
        Close_Records(rsEmailSettings)
        strLocation = "UEIDFU 0006"
        rsEmailSettings = New ADODB.Recordset
        strLocation = "UEIDFU 0007"
        strSQL = "Select * from EmailSettings where (UserID = " & User_Database_Settings(iUserIndex).iIndexID & ");"
        ' The row is reopened with a fresh recordset, so the value logged below is what the
        ' database returns rather than the edited copy.
        Open_Records(strSQL, ADODB.CursorLocationEnum.adUseClient, "UES-1", rsEmailSettings)
        strLocation = "UEIDFU 0008"
        If rsEmailSettings.EOF Then
            PCRM_Status_Handling_Module("UEIDFU 12-a: Email Integration Update Date. COuld not find user. ")
        Else
            strLocation = "UEIDFU 0009"
            PCRM_Status_Handling_Module("UEIDFU 12: Email Integration Update Date: " & Check_DBNull_Date_No_Value(rsEmailSettings.Fields("EmailIntegrationStartDate")))
            Close_Records(rsEmailSettings)
            strLocation = "UEIDFU 00010"
        End If
UEIDFU_End:
        Close_Records(rsEmailSettings)
        Exit Sub

UEIDFU_Error:
        PCRM_Status_Handling_Module("Error at: " & strLocation & " on Update Email Itnegration Date for User." & Err.Description)
        Resume UEIDFU_End
    End Sub

    ''' <summary>
    ''' Returns the ID string used for an activity, taking a late-bound object. For a recurring
    ''' activity it returns RecurSourceActivityId, or MasterActivityId when the source ID is the
    ''' empty GUID. For other activities it returns ActivityId. On an error it logs and returns
    ''' Nothing, which is the default for String.
    ''' </summary>
    Public Function Get_Correct_Activity_ID_String(ByRef MyACTActivity As Object) As String
        On Error GoTo GCAIDG_Error

        If Is_This_Activity_Recurring(MyACTActivity) Then
            If (MyACTActivity.RecurSourceActivityId.ToString = "00000000-0000-0000-0000-000000000000") Then
                Return MyACTActivity.MasterActivityId.ToString
            Else
                Return MyACTActivity.RecurSourceActivityId.ToString
            End If
        Else
            Return MyACTActivity.ActivityId.ToString
        End If
GCAIDG_End:
        Exit Function

GCAIDG_Error:
        PCRM_Status_Handling_Module("Error on Get_Correct_Activity_ID_String." & Err.Description)
        Resume GCAIDG_End
    End Function

    ''' <summary>
    ''' Returns the GUID form of an activity's ID, but with different rules from the string version.
    ''' For a recurring activity, an empty MasterActivityId or an empty RecurSourceActivityId both
    ''' give ActivityId; otherwise RecurSourceActivityId is returned. MasterActivityId is never
    ''' returned. On an error the result is the empty GUID.
    ''' </summary>
    Public Function Get_Correct_Activity_ID_GUID(ByRef MyACTActivity As Act.Framework.Activities.Activity) As System.Guid
        On Error GoTo GCAIDG_Error

        If Is_This_Activity_Recurring(MyACTActivity) Then
            If (MyACTActivity.MasterActivityId.ToString = "00000000-0000-0000-0000-000000000000") Then
                Return MyACTActivity.ActivityId
            Else
                If (MyACTActivity.RecurSourceActivityId.ToString = "00000000-0000-0000-0000-000000000000") Then
                    Return MyACTActivity.ActivityId
                End If
                Return MyACTActivity.RecurSourceActivityId
            End If
        Else
            Return MyACTActivity.ActivityId
        End If
GCAIDG_End:
        Exit Function

GCAIDG_Error:
        PCRM_Status_Handling_Module("Error on Get_Correct_Activity_ID_String." & Err.Description)
        Resume GCAIDG_End
    End Function

    ''' <summary>
    ''' Searches ACT contacts for an email address once per email descriptor, from 1 to
    ''' TotalEmailDescriptors, each time building criteria for that single column. It gathers the
    ''' distinct contact IDs as strings. An iExcludeUsers of 1 passes False as the last lookup
    ''' argument, and any other value passes True. An empty address, or an address with no matches,
    ''' returns Nothing.
    ''' </summary>
    Public Function Find_ACT_IDs_From_Email_Address(strEmailAddressToSearch As String, iUserIndex As Integer, Optional iExcludeUsers As Integer = 0) As String()
        Dim bolDebugMode As Boolean = True

        If Len(strEmailAddressToSearch) = 0 Then Return Nothing

        Dim iDescriptorIndex As Integer
        Dim acxContactSearch As Act.Framework.Lookups.ContactLookup
        Dim MyOwnContact_IDs() As Guid = Nothing
        Dim strACT_IDs_Found() As String = Nothing
        Dim iACT_IDs_Found As Integer = -1

        If DB_Level.iDB_Activities_Outlook_To_ACT Then PCRM_Status_Handling_Module("Find_ACT_IDs_From_Email_Address 001: strEmailAddressToSearch: " & strEmailAddressToSearch)
        Dim MyOwnContactList As Act.Framework.Contacts.ContactList = Nothing
        Dim iEmailLoad As Integer = 0
        For iDescriptorIndex = 1 To TotalEmailDescriptors
            ' Lookup_Email_General_Criteria is module-level state and is overwritten on every
            ' pass.
            Lookup_Email_General_Criteria = Create_ACT_Lookup_Criteria_For_One_Column_Only(strEmailAddressToSearch, iDescriptorIndex)
            Try
                If iExcludeUsers = 1 Then
                    acxContactSearch = ACTFM.Lookups.LookupContactsReplace(Lookup_Email_General_Criteria, True, False)
                Else
                    acxContactSearch = ACTFM.Lookups.LookupContactsReplace(Lookup_Email_General_Criteria, True, True)
                End If

            Catch ex As Exception
                ' A failed lookup skips only this descriptor, and the search goes on with the next
                ' one.
                Err.Clear()
                Continue For
            End Try

            If acxContactSearch Is Nothing Then Continue For

            Try
                MyOwnContactList = acxContactSearch.GetContacts(Nothing)
            Catch ex As Exception
                Err.Clear()
                Continue For
            End Try

            If MyOwnContactList Is Nothing Then Continue For

            If MyOwnContactList.Count = 0 Then Continue For
            If DB_Level.iDB_Activities_Outlook_To_ACT Then PCRM_Status_Handling_Module("Find_ACT_IDs_From_Email_Address: 005: MyOwnContactList.Count: " & MyOwnContactList.Count)

            For iEmailLoad = 0 To MyOwnContactList.Count - 1
                Dim strACTID_To_Add As String = ""

                Try
                    strACTID_To_Add = MyOwnContactList(iEmailLoad).ID.ToString
                Catch ex As Exception
                    Err.Clear()
                    ' A failure reading one contact's ID stops reading the rest of that list and
                    ' moves on to the next descriptor.
                    Exit For
                End Try

                If DB_Level.iDB_Activities_Outlook_To_ACT Then PCRM_Status_Handling_Module("Find_ACT_IDs_From_Email_Address 006: strACTID_To_Add: " & strACTID_To_Add)
                Dim iUserLoop As Integer
                ' Checks this ID against the IDs already found, one by one. iACT_IDs_Found starts
                ' at -1, so the loop runs no times for the first ID. A contact that matches under
                ' two descriptors is therefore added only once.
                For iUserLoop = 0 To iACT_IDs_Found
                    If strACTID_To_Add = strACT_IDs_Found(iUserLoop) Then
                        GoTo Skip_Down
                    End If

                Next

                iACT_IDs_Found = iACT_IDs_Found + 1
                ReDim Preserve strACT_IDs_Found(iACT_IDs_Found)
                strACT_IDs_Found(iACT_IDs_Found) = strACTID_To_Add

                If DB_Level.iDB_Activities_Outlook_To_ACT Then PCRM_Status_Handling_Module("Find_ACT_IDs_From_Email_Address 007: ubound(strACT_IDs_Found): " & UBound(strACT_IDs_Found))

' Duplicate IDs jump here, skipping the append.
Skip_Down:
            Next

        Next
        If DB_Level.iDB_Activities_Outlook_To_ACT Then PCRM_Status_Handling_Module("Find_ACT_IDs_From_Email_Address 008: Total_ACT_IDS_Found: " & iACT_IDs_Found)
        If iACT_IDs_Found > -1 Then
            Find_ACT_IDs_From_Email_Address = strACT_IDs_Found
        Else
            Find_ACT_IDs_From_Email_Address = Nothing
        End If
CS_End:
        Exit Function

    End Function

    ''' <summary>
    ''' Writes the rows of the user's matchup table that have iActionTaken = 4 to a new text file in
    ''' Working_Directory. It returns "" when the user has no matchup database. The name is the
    ''' first RepUnmN.txt that does not exist, counting N from 0; for example, if RepUnm0.txt and
    ''' RepUnm1.txt exist, RepUnm2.txt is used. Each written entry is two lines: the address, sender
    ''' name and a Y/N inbox flag separated by tabs, then the address alone.
    ''' </summary>
    Public Function Generate_Email_Report(iUserIndex As Integer) As String
        Dim rsEmailReport As Recordset
        Dim strSQL As String
        Dim strFileName As String
        Dim strInboxItem As String
        Dim swFileWriter As StreamWriter
        Dim iEmailCounter As Integer
        Dim strEmailAddress As String

        If Not User_Database_Settings(iUserIndex).EmailIntegration.bolEmailMatchupDatabase Then
            Return ""
        End If
        On Error GoTo GER_Error

        rsEmailReport = New Recordset
        strSQL = "SELECT ID, Email_Address, Email_Address_Sender_Name, InboxItem  FROM " &
                User_Database_Settings(iUserIndex).EmailIntegration.EmailMatchupDatabase & " WHERE (iActionTaken = " & 4 & ") ORDER BY Email_Address;"
        Open_Records(strSQL, ADODB.CursorLocationEnum.adUseClient, "Generating Non-Matched Report", rsEmailReport)
        iEmailCounter = 0
        strFileName = Working_Directory & "RepUnm" & iEmailCounter & ".txt"
        Do While System.IO.File.Exists(strFileName)
            iEmailCounter += 1
            strFileName = Working_Directory & "RepUnm" & iEmailCounter & ".txt"
        Loop
        If Not rsEmailReport.BOF Then rsEmailReport.MoveFirst()
        ' With no matching rows the writer is never created, so the file name is chosen but no
        ' file is made.
        If rsEmailReport.RecordCount = 0 Then
            GoTo GER_End
        End If
        swFileWriter = New StreamWriter(strFileName, False)
        strEmailAddress = ""

        Do While Not rsEmailReport.EOF
            ' Rows are sorted by address, so repeats are adjacent. Only the first row of each run
            ' is written, compared upper-cased so that case differences alone do not add an entry.
            If strEmailAddress <> UCase(Check_For_DBNull_String_With_Value(rsEmailReport.Fields("Email_Address").Value)) Then
                ' The InboxItem value is evaluated as a Boolean to choose "Y" or "N".
                If rsEmailReport.Fields("InboxItem").Value Then
                    strInboxItem = "Y"
                Else
                    strInboxItem = "N"
                End If
                swFileWriter.WriteLine(rsEmailReport.Fields("Email_Address").Value & vbTab & rsEmailReport.Fields("Email_Address_Sender_Name").Value & vbTab & strInboxItem)
                swFileWriter.WriteLine(Check_For_DBNull_String_With_Value(rsEmailReport.Fields("Email_Address").Value))
                strEmailAddress = UCase(Check_For_DBNull_String_With_Value(rsEmailReport.Fields("Email_Address").Value))
            End If
            rsEmailReport.MoveNext()
        Loop

GER_End:
        If swFileWriter IsNot Nothing Then swFileWriter.Close()
        Close_Records(rsEmailReport)
        ' The file name is returned even when no rows matched, in which case the file was never
        ' created. After an error an empty string is returned instead.
        Return strFileName

GER_Error:
        PCRM_Status_Handling_Module("Error on Generate Email Report. Error: " & Err.Description)
        strFileName = ""
        Resume GER_End
    End Function

    ''' <summary>
    ''' Loads the enabled round-robin users for this form user, ordered by OrderNumber, into an
    ''' array sized exactly to the row count, with indexes 0 to count-1. It resets each user's
    ''' assignment counters to 0. If no user is enabled, it logs a warning, sets
    ''' iComboFormParseOwnershipStrategy to 0, calls Set_Stop_Processing_This_User(True) and leaves
    ''' the array as it was.
    ''' </summary>
    Public Sub Create_Round_Robin_Array(iUserIndex As Integer)
        On Error GoTo CRRA_Error
        Dim rsRoundRobin As New Recordset
        Dim strErrorLoc As String
        Dim i As Integer

        Dim strSQL As String = "Select * from RoundRobinUserList Where ((Form_User_Index = " &
            User_Database_Settings(iUserIndex).iIndexID & ") AND ((Enabled = True))) Order By OrderNumber Asc;"
        Open_Records(strSQL, ADODB.CursorLocationEnum.adUseClient, "CRRA: 1", rsRoundRobin)
        With rsRoundRobin
            If .RecordCount > 0 Then
                i = .RecordCount
                ReDim User_Database_Settings(iUserIndex).EmailIntegration.Round_Robin_Users(i - 1)
            Else
                PCRM_Status_Handling_Module("WARNING: Round robbin setting has no users active. Email Integration for this user aborted.")
                User_Database_Settings(iUserIndex).EmailIntegration.iComboFormParseOwnershipStrategy = 0
                Close_Records(rsRoundRobin)
                Set_Stop_Processing_This_User(True)
                GoTo CRRA_End
            End If
            If Not .BOF Then .MoveFirst()
            Dim iIndex As Integer = 0
            Dim MyACTUser As Act.Framework.Users.User
            Do While Not .EOF
                User_Database_Settings(iUserIndex).EmailIntegration.Round_Robin_Users(iIndex).ID = .Fields("ID").Value
                User_Database_Settings(iUserIndex).EmailIntegration.Round_Robin_Users(iIndex).strACTUserID = .Fields("ACTUserID").Value
                User_Database_Settings(iUserIndex).EmailIntegration.Round_Robin_Users(iIndex).iOrderNumber = .Fields("OrderNumber").Value
                ' bolLastProcessed is copied from the table, so the position reached in the
                ' rotation carries over between loads.
                User_Database_Settings(iUserIndex).EmailIntegration.Round_Robin_Users(iIndex).bolLastProcessed = .Fields("bolLastProcessed").Value
                User_Database_Settings(iUserIndex).EmailIntegration.Round_Robin_Users(iIndex).iAssignedNewOpportunities = 0
                User_Database_Settings(iUserIndex).EmailIntegration.Round_Robin_Users(iIndex).iAssignedUpdateActivities = 0
                User_Database_Settings(iUserIndex).EmailIntegration.Round_Robin_Users(iIndex).iAssignNewActivities = 0


                ' Links the ACT user whose ID string matches the stored ACTUserID by scanning
                ' every ACT user for each row. If nothing matches, auAct_User is left unset for
                ' that entry.
                For Each MyACTUser In ACTFM.Users.Users
                    If MyACTUser.ID.ToString = User_Database_Settings(iUserIndex).EmailIntegration.Round_Robin_Users(iIndex).strACTUserID Then
                        User_Database_Settings(iUserIndex).EmailIntegration.Round_Robin_Users(iIndex).auAct_User = MyACTUser
                        Exit For
                    End If
                Next
                iIndex += 1
                .MoveNext()
            Loop
        End With
CRRA_End:
        Close_Records(rsRoundRobin)
        Exit Sub

' After an error the entries filled so far remain, and later slots keep their default values.
CRRA_Error:
        PCRM_Status_Handling_Module("Error on CRRA. Error: " & Err.Description)
        Resume CRRA_End
    End Sub

End Module
