' Seeds the ActivitiesEnabled table with a starter set of enabled-activity rows for one user who
' has none yet. The user's rows are read through Open_Records. If that open fails, the table is
' created with Create_Index_Tablename and the open is retried once. Four rows are added only when
' the result is empty, and errors are routed to Close_Records as well.
Imports ADODB
Imports Act.Shared.Collections
Imports Sync_Twenty_Ten.GlobalVariables
Imports Sync_Twenty_Ten.GlobalVariables.IndexTableType

Partial Module Database_Access_Routines


    '*******************************************************************************************
    'Set_Default_Activity_Selection_For_User
    'Routine to default values for enabled activity options.
    '*******************************************************************************************
    Public Sub Set_Default_Activity_Selection_For_User(ByVal iUserID As Integer, _
                                            ByVal bolIsTaskFolder As Boolean)
        ' Set before error trapping is armed, so the shared flag is raised even if the query later
        ' fails.
        bolFirstTimeUp = True
        On Error GoTo ReportError

        Dim range As Recordset
        Dim rangeSql As String
        Dim Message As String

        range = New Recordset()

        rangeSql = "Select * from ActivitiesEnabled where (Contact_Index_ID = " & CStr(iUserID) & ");"
        ' A return of -1 from Open_Records is treated as failure.
        If Open_Records(rangeSql, ADODB.CursorLocationEnum.adUseClient, "DASO", range) = -1 Then
            'table may not exist - lets create it and try again.
            Create_Index_Tablename("", iActivitiesEnabledTable)
            If Open_Records(rangeSql, ADODB.CursorLocationEnum.adUseClient, "DASO", range) = -1 Then
                MsgBox("Failed to create Enabled Activities Database. Contact syveVel.com Support.")
                Exit Sub
            End If
        End If

        With range
            ' If the user already has rows, nothing is changed, so repeated calls for the same
            ' user add no duplicates.
            If .EOF = True Then
                'Need to create the four base records.
                'Calls and Emails is the default.
                If .EOF Then
                    .AddNew()
                    ' Each row holds the user ID, an activity code and CalOrTask False. Update
                    ' commits it before the next AddNew starts another.
                    .Fields("Contact_Index_ID").Value = iUserID
                    .Fields("ActivityIDEnabled").Value = 6
                    .Fields("CalOrTask").Value = False

                    .Update()
                    .AddNew()
                    'Any calendar meeting.
                    .Fields("Contact_Index_ID").Value = iUserID
                    .Fields("ActivityIDEnabled").Value = 0
                    .Fields("CalOrTask").Value = False

                    .Update()
                    .AddNew()
                    'Recurring appointments.
                    .Fields("Contact_Index_ID").Value = iUserID
                    .Fields("ActivityIDEnabled").Value = 1
                    .Fields("CalOrTask").Value = False

                    .Update()
                    .AddNew()
                    'Recurring Calls.
                    .Fields("Contact_Index_ID").Value = iUserID
                    .Fields("ActivityIDEnabled").Value = 2
                    .Fields("CalOrTask").Value = False

                    .Update()
                    ' Refreshes the recordset with the committed rows before it is closed.
                    .Requery()
                End If
            End If
        End With

LeaveFast:
        Call Close_Records(range)
        Exit Sub
' Reports the error text through the status handler, clears error trapping and resumes at
' LeaveFast so the recordset is still closed.
ReportError:
        Message = "Error on Display Activity Selection Options. Err: " & Err.Description
        Call PCRM_Status_Handling_Module(Message, True, 0)
        On Error GoTo 0
        Resume LeaveFast
    End Sub

End Module
