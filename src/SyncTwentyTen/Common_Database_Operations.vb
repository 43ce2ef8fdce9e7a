' Copies ACT! lookup data from the logged-on framework (ACTFM) into local ADO tables: activity
' types into Activities, activity field descriptors into Activity_Fields, contact field
' descriptors into Field_Match and opportunity field descriptors into Opportunity_Fields. It then
' fills the main form's activity list from Activities. Each refresh opens a pessimistically locked
' recordset through Open_Records, adds a row only when a Find on the key column misses, and closes
' it with Close_Records. Activities, Activity_Fields and Opportunity_Fields are emptied first, but
' Field_Match is only added to. Two IFilterCriteria classes build SQL WHERE fragments.
Imports Act.Framework.Contacts
Imports Act.Framework.MutableEntities
Imports Act.Framework.OpportunityProposals
Imports Act.Framework.ComponentModel
Imports Act.Framework.Activities
Imports Act.Framework.Groups
Imports Act.Framework.Database
Imports Act.Shared.Collections
Imports System.ComponentModel
Imports ACT_Handler_Table
Imports Act.Framework

Partial Module Database_Access_Routines


    ''' <summary>
    ''' Returns quietly when ACTFM is Nothing or not logged on. Otherwise it rebuilds Activities
    ''' from the framework's activity types, then fills Activity_Fields from the activity field
    ''' descriptors.
    ''' </summary>
    Public Sub Refresh_Activities_On_An_Open_ACTFM()
        On Error GoTo Err_Handler

        If ACTFM Is Nothing Then Exit Sub
        If ACTFM.IsLoggedOn = False Then Exit Sub

        Dim iMY_ACTIVITY As Integer
        Dim rstActivities As ADODB.Recordset
        Dim strSQL As String

        ' Every earlier row is removed, so afterwards the table holds only the types the framework
        ' reports now, with their current indexes.
        strSQL = "Delete * from Activities"
        rstActivities = New ADODB.Recordset
        Act_On_Records(strSQL, "Refresh Activities", rstActivities)
        rstActivities = Nothing

        rstActivities = New ADODB.Recordset
        ' A return value other than 1 counts as a failed open, and the routine leaves without
        ' writing any rows.
        If Open_Records("Activities", ADODB.LockTypeEnum.adLockPessimistic, "Refresh Activities on an Open ACTFM", rstActivities) <> 1 Then Exit Sub

        ' Call ACTFM.Activities.GetActivityTypes to retrieve all types of activities. These will be used in any selection made on the Activity Types
        ' panel. Here is an excerpt from the ACT! for Windows SDK:

        'All activity data is stored in a data repository that consists of two basic pieces of data: lookup data and 
        'activity data. Lookup data is information that does not change very frequently — for example, the Activity 
        'Type property, which lists Calls, Meetings, Literature, etc.  Another example of lookup data in the repository
        'is the Attendee property, which could be used to list Contacts from the Contact table. 

        ActivityTypesInACT = ACTFM.Activities.GetActivityTypes()

        ' UBound gives the last index, not the count. With 5 types it returns 4 and the loop
        ' covers 0 To 4. An empty array gives -1, so the loop runs zero times.
        iTotalActivityTypes = UBound(ActivityTypesInACT, 1)

        For iMY_ACTIVITY = 0 To iTotalActivityTypes
            ' When the trace flag is set, each pass reports its index, which shows how far the
            ' loop got.
            If DB_Level.iDB_Login_And_Database = True Then
                Call PCRM_Status_Handling_Module("RAOAOA 1006-1, iMyActivity: " & iMY_ACTIVITY, True, 0)
            End If

            ' A row that fails is reported and skipped, and Err_Handler is restored after each row.
            On Error Resume Next
            rstActivities.AddNew()
            rstActivities!Activity_Name = ActivityTypesInACT(iMY_ACTIVITY).Name
            rstActivities!Activity_Index = ActivityTypesInACT(iMY_ACTIVITY).ActivityTypeId
            rstActivities.Update()
            If Err.Number <> 0 Then
                Call MsgBox("Error on Refresh Activities on an open Actfm. Error: " & Err.Description)
                ' Discards the half-filled new row so the next AddNew starts clean. Because Resume
                ' Next is still in force, a failure here is ignored too.
                rstActivities.CancelUpdate()
            End If
            On Error GoTo Err_Handler

        Next iMY_ACTIVITY
        rstActivities.Requery()

        Call Close_Records(rstActivities)

        rstActivities = New ADODB.Recordset
        ' Because the table is emptied before it is opened, the Find below removes duplicates only
        ' within this run. When two descriptors share a display name, only the first becomes a
        ' row.
        Call actLOGIN.Delete_All_Records_In_Recordset("Activity_Fields")
        If Open_Records("Activity_Fields", ADODB.LockTypeEnum.adLockPessimistic, "Refresh Activity Fields on an Open ACTFM", rstActivities) <> 1 Then Exit Sub
        Dim apActivityFields As Object()
        apActivityFields = ACTFM.Activities.GetFieldDescriptors
        Dim myActivityFieldsDescriptor As Act.Framework.Activities.ActivityFieldDescriptor

        For Each myActivityFieldsDescriptor In apActivityFields
            ' The tests run in order, so a descriptor with no display name is dropped before any
            ' of its other properties are read.
            If myActivityFieldsDescriptor.DisplayName Is Nothing Then
                ' do nothing
            ElseIf myActivityFieldsDescriptor.ACTFieldType = FieldDataType.File Then ' exclude files, they dont have a display or column name
            ElseIf myActivityFieldsDescriptor.IsReadOnly = True Then
                ' do nothing
            ElseIf myActivityFieldsDescriptor.TableName = "dbo.TBL_ACTIVITY_OCCURRENCE" Then ' exclude activityoccurrence
                ' do nothing
            Else
                ' Find searches forward from the current row, so the cursor is moved to the start
                ' first. The BOF check skips MoveFirst on an empty recordset, where it would raise
                ' an error.
                If Not rstActivities.BOF Then rstActivities.MoveFirst()

                ' Single quotes are doubled so the criteria string stays well formed. For example,
                ' a display name a'b becomes 'a''b'.
                rstActivities.Find("[ACT_Display_Name] = '" & Replace(myActivityFieldsDescriptor.DisplayName, "'", "''") & "'", , ADODB.SearchDirectionEnum.adSearchForward)

                If rstActivities.EOF Then

                    rstActivities.AddNew()

                    rstActivities!ACT_Display_Name = myActivityFieldsDescriptor.DisplayName
                    rstActivities!ACT_Table_Name = myActivityFieldsDescriptor.TableName
                    rstActivities!ACT_Column_Name = myActivityFieldsDescriptor.ColumnName
                    rstActivities!ACT_Field_Type = myActivityFieldsDescriptor.ACTFieldType
                    rstActivities.Update()

                    ' Reloads the recordset from the table after each insert, so the next lookup
                    ' searches a fresh set that includes the new row.
                    rstActivities.Requery()
                End If
            End If
        Next

        Call Close_Records(rstActivities)

Get_Out:
        Exit Sub

Err_Handler:
        Call MsgBox("Error on Refresh Activities on an open Actfm. Error: " & Err.Description)
        Resume Get_Out
    End Sub


    ''' <summary>
    ''' Works like the opportunity refresh, except that Field_Match is not emptied first. Existing
    ''' rows stay, and only descriptors whose Name is not yet stored are added. Unlike the activity
    ''' refresh, ACTFM is not checked for Nothing.
    ''' </summary>
    Public Sub Refresh_Contact_Fields_DB_On_An_Open_ACTFM()
        Dim tblContactFieldsDescriptor As ContactFieldDescriptor
        Dim myField_Number As String
        Dim record_to_open As String

        On Error GoTo Err_Handler

        ' record_to_open serves only as a progress marker for the error message. It reads 300001
        ' before the loop and 300012-54 once any descriptor has been reached.
        record_to_open = "300001"
        ' automatically exit sub if there is no
        'current connection with ACT

        If ACTFM.IsLoggedOn = False Then Exit Sub

        On Error GoTo Err_Handler

        Dim rst As ADODB.Recordset
        rst = New ADODB.Recordset

        Call Open_Records("Field_Match", ADODB.LockTypeEnum.adLockPessimistic, "Refresh Contact Fields on an open ACTFM", rst)

        If DB_Level.iDB_Login_And_Database = True Then
            Call PCRM_Status_Handling_Module("IDF 1003-a1", True, 0)
        End If

        Dim myContact As Act.Framework.Contacts.Contact = ACTFM.Contacts.GetMyRecord()

        If DB_Level.iDB_Login_And_Database = True Then
            Call PCRM_Status_Handling_Module("IDF 1003-a1-1", True, 0)
        End If
        ' Without a MyRecord, no field is added. The recordset is closed before leaving.
        If myContact Is Nothing Then MsgBox("Failed to get MyRecord.") : Call Close_Records(rst) : Exit Sub
        If DB_Level.iDB_Login_And_Database = True Then
            Call PCRM_Status_Handling_Module("IDF 1003-a1-2", True, 0)
        End If
        Dim apContactFields As Object() = ACTFM.Contacts.GetContactFieldDescriptors()
        If DB_Level.iDB_Login_And_Database = True Then
            Call PCRM_Status_Handling_Module("IDF 1003-a2", True, 0)
        End If
        For Each tblContactFieldsDescriptor In apContactFields
            If DB_Level.iDB_Login_And_Database = True Then
                Call PCRM_Status_Handling_Module("IDF 1003-B", True, 0)
            End If
            myField_Number = tblContactFieldsDescriptor.Name
            record_to_open = "300012-54"
            If tblContactFieldsDescriptor.DisplayName Is Nothing Then
                ' Get_Out is the label just before Next, so this jump acts as a continue. It skips
                ' only this descriptor, not the rest of the loop.
                GoTo Get_Out
            End If

            If rst.BOF = False Then rst.MoveFirst()
            ' The match is on the descriptor's Name, stored in ACT_Field_Number, and not on the
            ' display name. A field whose display name changed therefore gets no second row.
            rst.Find("[ACT_Field_Number] = '" & tblContactFieldsDescriptor.Name & "'", , ADODB.SearchDirectionEnum.adSearchForward)
            If rst.EOF Then
                rst.AddNew()

                rst!ACT_Field_Name = tblContactFieldsDescriptor.DisplayName
                rst!ACT_Field_Number = tblContactFieldsDescriptor.Name
                rst!ACT_Field_Type = tblContactFieldsDescriptor.ACTFieldType
                rst.Update()
                rst.Requery()
            End If

Get_Out:

        Next tblContactFieldsDescriptor

        Call Close_Records(rst)

        Exit Sub
Err_Handler:
        Call MsgBox("Error: " & record_to_open & " on Refreash Contact Fields DB on an Open ACTFM. Error: " & Err.Description)
        ' After closing, execution falls through to End Sub, so the caller sees no error.
        If Not rst Is Nothing Then Call Close_Records(rst)

    End Sub


    ''' <summary>
    ''' Empties Opportunity_Fields, then adds each descriptor that is non-null, writable and has a
    ''' display name, skipping display names already added. The descriptors are late-bound Objects,
    ''' so their property names are resolved only at run time.
    ''' </summary>
    Public Sub Refresh_Opportunities_Fields_DB_On_An_Open_ACTFM()
        Dim record_to_open As String

        On Error GoTo Err_Handler

        record_to_open = "300001"

        If ACTFM.IsLoggedOn = False Then Exit Sub

        On Error GoTo Err_Handler

        Dim rst As ADODB.Recordset
        rst = New ADODB.Recordset

        Call actLOGIN.Delete_All_Records_In_Recordset("Opportunity_Fields")
        ' Unlike the activity refresh, the result of Open_Records is not checked here.
        Call Open_Records("Opportunity_Fields", ADODB.LockTypeEnum.adLockPessimistic, "Refresh Opportunity Fields on an open ACTFM", rst)

        Dim apOpportunityFieldsDescriptors As Object()
        apOpportunityFieldsDescriptors = ACTFM.Opportunities.GetFieldDescriptors()

        Dim oppFieldDescriptor As Object
        For Each oppFieldDescriptor In apOpportunityFieldsDescriptors

            If oppFieldDescriptor Is Nothing Then
                ' do nothing
            ElseIf oppFieldDescriptor.IsReadOnly = False Then
                If oppFieldDescriptor.DisplayName Is Nothing Then
                    ' do nothing
                ElseIf oppFieldDescriptor.IsReadOnly = True Then
                    ' do nothing
                Else

                    If rst.BOF = False Then rst.MoveFirst()
                    ' Duplicate display names are caught the same way as for activity fields, with
                    ' quotes doubled.
                    rst.Find("[ACT_Display_Name] = '" & Replace(oppFieldDescriptor.DisplayName, "'", "''") & "'", , ADODB.SearchDirectionEnum.adSearchForward)
                    If rst.EOF Then
                        rst.AddNew()

                        rst!ACT_Display_Name = oppFieldDescriptor.DisplayName
                        rst!ACT_Table_Name = oppFieldDescriptor.TableName
                        rst!ACT_Column_Name = oppFieldDescriptor.ColumnName
                        rst!ACT_Field_Type = oppFieldDescriptor.ACTFieldType
                        rst.Update()
                        rst.Requery()

                    End If
                End If
            End If

        Next

        Call Close_Records(rst)

        Exit Sub
Err_Handler:
        Call MsgBox("Error: " & record_to_open & " on Refresh Opportunitie Fields DB on an Open ACTFM. Error: " & Err.Description)
        If Not rst Is Nothing Then Call Close_Records(rst)

    End Sub


    ''' <summary>
    ''' Adds one item for each Activities row, in recordset order. Each item shows Activity_Name,
    ''' gets one blank subitem and carries Activity_Index in Tag. An empty table only produces the
    ''' message asking the user to run the refresh. This routine has no error handler.
    ''' </summary>
    Public Sub List_Activities_List_On_Interface()
        Dim rst_Activities As ADODB.Recordset
        Dim my_Activities_Item As System.Windows.Forms.ListViewItem

        rst_Activities = New ADODB.Recordset

        If Open_Records("Activities", ADODB.LockTypeEnum.adLockPessimistic, "Refresh Activities on an Open ACTFM", rst_Activities) <> 1 Then Exit Sub

        If rst_Activities.EOF Then
            Call Close_Records(rst_Activities)
            Call MsgBox("Activities Type Table is empty. You MUST initialize the activities table. Click on Tools->Administration->Refresh Activities")
        Else

            'If we get here , then we found something, so let's list them...

            frmMainInterface.ListActivitiesToSync.Items.Clear()

            Do Until rst_Activities.EOF

                my_Activities_Item = frmMainInterface.ListActivitiesToSync.Items.Add(rst_Activities!Activity_Name)
                my_Activities_Item.SubItems.Add("")
                my_Activities_Item.Tag = rst_Activities.Fields("Activity_Index").Value
                rst_Activities.MoveNext()
            Loop

            Call Close_Records(rst_Activities)

        End If

    End Sub

End Module

''' <summary>
''' Builds, once in the constructor, a clause that matches rows whose column value is at or after
''' the given moment.
''' </summary>
Public Class ModificationFilterCriteria
    Implements IFilterCriteria

    Private SQLClause As String
    Public Sub New(ColumnName As String, d_BeginDate As Date)
        ' The format drops seconds. A begin time of 10:30:45 becomes 10:30, so rows from 10:30:00
        ' onward match. HH gives the 24-hour clock. ColumnName is inserted as given.
        SQLClause = ColumnName + " >= '" + Format(d_BeginDate, "yyyy-MM-dd HH:mm") + "' "
    End Sub

    Public Function GetClause() As String Implements IFilterCriteria.GetClause
        Return (SQLClause)
    End Function
End Class
Public Class EqualCriteria
    Implements IFilterCriteria

    Private SQLClause As String
    Public Sub New(ColumnName As String, strEqualCriteria As String)
        ' Quotes in the value are doubled. A value a'b yields Col = 'a''b'.
        SQLClause = ColumnName + " = '" + Replace(strEqualCriteria, "'", "''") + "'"
    End Sub

    Public Function GetClause() As String Implements IFilterCriteria.GetClause
        Return (SQLClause)
    End Function
End Class
