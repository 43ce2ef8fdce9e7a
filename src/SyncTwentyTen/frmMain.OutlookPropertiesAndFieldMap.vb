' Handles main-form buttons that edit user-defined Outlook fields and the field mapping kept in
' the Field_Match table. Removing fields seeks each selected name in Outlook_Fields and deletes it
' from both the table and ListNewOutlookFields. The mapping is saved per field by
' Update_ACT_Field_Map, or for every mapped row of ListFieldsToConvert by
' Update_The_Whole_ACT_Field_Map, which asks Outlook_User_Defined whether a name belongs to the
' user-field list. Each settings handler first calls Check_If_User_Can_Modify_Settings and returns
' when it is False.
Imports System.Management
Imports Microsoft.Win32
Imports ACTDBLib
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Microsoft.Office.Interop.Word

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub AddProperty_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AddProperty.Click
        If Not Check_If_User_Can_Modify_Settings() Then Exit Sub

        Dim frmCustomProperty As frmAddOutlookUserProperty
        frmCustomProperty = New frmAddOutlookUserProperty

        ' Show is modeless, so this handler returns at once and does not refresh any list itself.
        frmCustomProperty.Show()

    End Sub

    Private Sub RemoveProperty_Click_1(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RemoveProperty.Click
        If Not Check_If_User_Can_Modify_Settings() Then Exit Sub

        Dim rst As ADODB.Recordset
        Dim intResponse As Short
        Dim objitem As System.Windows.Forms.ListViewItem
        Dim strCompare As String

        rst = New ADODB.Recordset
        intResponse = MsgBox("Are you sure you want to remove the selected user fields? ", MsgBoxStyle.YesNo, "torvolio Sync")

        If intResponse = MsgBoxResult.No Then
            Exit Sub
        End If

        If ListNewOutlookFields.SelectedItems.Count = 0 Then
            MsgBox("You must select items to remove.")

            Exit Sub
        End If

        Call Open_Records("Outlook_Fields", ADODB.CursorLocationEnum.adUseServer, "Removing Outlook Field", rst)
        ' Seek needs the server-side cursor opened above and an index, so Outlook_Field makes Seek
        ' match on the field name.
        rst.Index = "Outlook_Field"
        For Each objitem In ListNewOutlookFields.SelectedItems
            ' Val returns 0 for a non-numeric element too, so such items stay in both the list and
            ' the table.
            If Val(Get_Item_From_Coded_String(CStr(objitem.Tag), 1)) = 0 Then GoTo skip_item
            strCompare = objitem.Text
            rst.Seek(strCompare, ADODB.SeekEnum.adSeekFirstEQ)
            ' With no matching row the list item is kept, so the list still shows the field.
            If rst.EOF = True Then GoTo skip_item
            rst.Delete(ADODB.AffectEnum.adAffectCurrent)

            ListNewOutlookFields.Items.Remove(objitem)
skip_item:
        Next objitem

        Call Close_Records(rst)
        rst = Nothing

    End Sub

    Private Sub ResetFieldList_Click_1(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ResetFieldList.Click
        If Not Check_If_User_Can_Modify_Settings() Then Exit Sub

        Dim intResponse As Short
        Dim I As Integer

        intResponse = MsgBox("Do you want to reset the field matching to Default?", MsgBoxStyle.YesNo, "torvolio Sync")

        If intResponse <> MsgBoxResult.Yes Then Exit Sub

        For I = 0 To ListFieldsToConvert.Items.Count - 1
            ' Column 2 holds the mapped Outlook field name; blank rows are skipped when the whole
            ' map is saved.
            ListFieldsToConvert.Items(I).SubItems(2).Text = ""

        Next I

        ' The table is emptied first, so List_The_Field_Matches rebuilds the display from an empty
        ' mapping.
        Call Delete_All_Records_In_Recordset("Field_Match")
        Call List_The_Field_Matches()

    End Sub

    'Rewrote this to use a recordset instead of deleting all of the records in the table
    'All field maps are now INSERTs instead of delete all and put back new ones
    Private Sub Update_ACT_Field_Map(ByVal strACTFieldName As String, ByVal strActFieldNumber As String, ByVal strNewMap As String, ByVal OutlookUserDefined As Short, ByVal Field_Type As String, ByVal iACT_Field_Type As Integer)
        Dim actFieldMatch As ADODB.Recordset
        Dim strSQL As String

        actFieldMatch = New ADODB.Recordset
        On Error GoTo HandleErrors

        ' Embedded quotes are doubled to keep the value inside the quoted literal, e.g. 12"3
        ' becomes "12""3".
        strSQL = "Select * From Field_Match Where ((Field_Match.ACT_Field_Number) = " & Chr(34) & Replace(strActFieldNumber, Chr(34), Chr(34) & Chr(34)) & Chr(34) & ");"

        Call Open_Records(strSQL, ADODB.CursorLocationEnum.adUseServer, "Update ACT Field Map", actFieldMatch)
        With actFieldMatch
            ' A row found by number is overwritten in place; otherwise a new row is added, so each
            ' number gets at most one row from here.
            If .EOF = True Then .AddNew()

            .Fields("ACT_Field_Name").Value = strACTFieldName
            .Fields("ACT_Field_Number").Value = strActFieldNumber
            .Fields("ACT_Field_Type").Value = iACT_Field_Type
            .Fields("Outlook_Field_Name").Value = strNewMap
            ' Any nonzero value counts as user defined, e.g. 1 or -1 both store True.
            If OutlookUserDefined = 0 Then
                .Fields("Outlook_User_Defined_Field").Value = False
            Else
                .Fields("Outlook_User_Defined_Field").Value = True
            End If
            .Fields("Outlook_Field_Name").Value = strNewMap
            .Fields("Field_Type").Value = Field_Type

            .Update()
            .Requery()

        End With

        Call Close_Records(actFieldMatch)

ProgramExit:
        Exit Sub

' Any error shows its description, closes the recordset and leaves through ProgramExit.
HandleErrors:
        MsgBox("Error on Update Act! Field Map. Error: " & Err.Description)
        Call Close_Records(actFieldMatch)
        Resume ProgramExit

    End Sub

    Private Sub Update_The_Whole_ACT_Field_Map()
        Dim actFieldMatch As ADODB.Recordset
        Dim objnewActFieldMap As System.Windows.Forms.ListViewItem

        actFieldMatch = New ADODB.Recordset
        On Error GoTo HandleErrors

        Call Open_Records("Field_Match", ADODB.CursorLocationEnum.adUseServer, "Update ALL ACT Field Map", actFieldMatch)
        ' Rows are keyed by ACT_Field_Number, which is element 1 of each list item's Tag.
        actFieldMatch.Index = "ACT_Field_Number"

        With actFieldMatch
            For Each objnewActFieldMap In ListFieldsToConvert.Items()
                ' An unmapped row is skipped, so an existing table row for that number is left
                ' unchanged.
                If Len(objnewActFieldMap.SubItems(2).Text) = 0 Then
                    GoTo SkipRecord
                End If

                .Seek(Get_Item_From_Coded_String(CStr(objnewActFieldMap.Tag), 1), ADODB.SeekEnum.adSeekFirstEQ)
                If .EOF = True Then
                    .AddNew()

                End If

                .Fields("ACT_Field_Name").Value = objnewActFieldMap.SubItems(0).Text
                .Fields("ACT_Field_Number").Value = Get_Item_From_Coded_String(CStr(objnewActFieldMap.Tag), 1)
                ' The type comes from Tag element 2, while Field_Type below comes from column 1.
                .Fields("ACT_Field_Type").Value = Get_Item_From_Coded_String(CStr(objnewActFieldMap.Tag), 2)
                .Fields("Outlook_Field_Name").Value = objnewActFieldMap.SubItems(2).Text
                ' The flag is worked out from ListNewOutlookFields at save time rather than read
                ' from the list row.
                If Outlook_User_Defined(objnewActFieldMap.SubItems(2).Text) = False Then
                    .Fields("Outlook_User_Defined_Field").Value = False
                Else
                    .Fields("Outlook_User_Defined_Field").Value = True
                End If

                .Fields("Field_Type").Value = objnewActFieldMap.SubItems(1).Text
                .Update()
                ' Requery refreshes the recordset after each write before the next Seek runs.
                .Requery()

SkipRecord:
            Next objnewActFieldMap

        End With

        Call Close_Records(actFieldMatch)

ProgramExit:
        Exit Sub

HandleErrors:
        MsgBox("Error on Update the Whole Act! Field Map. Error: " & Err.Description)
        Call Close_Records(actFieldMatch)
        Resume ProgramExit

    End Sub

    ''' <summary>
    ''' Compares names without regard to case against column 0 of ListNewOutlookFields, and the
    ''' first match decides. The result is True only when that item's Tag element 1 converts to 1,
    ''' and False when there is no match. CInt raises an error on a non-numeric element.
    ''' </summary>
    Private Function Outlook_User_Defined(ByVal strOutlookFieldName As String) As Boolean
        Dim objitem As System.Windows.Forms.ListViewItem

        Outlook_User_Defined = False

        For Each objitem In ListNewOutlookFields.Items()
            If UCase(strOutlookFieldName) <> UCase(objitem.SubItems(0).Text) Then
                GoTo SkipRecord
            End If

            If CInt(Get_Item_From_Coded_String(CStr(objitem.Tag), 1)) = 1 Then
                Outlook_User_Defined = True
            Else
                Outlook_User_Defined = False
            End If

            Exit For
SkipRecord:
        Next objitem


    End Function

    Public Sub Display_Selected_User(ByVal bolForceDisplay As Boolean)
        ' simply break out the information from the tag and display appropriately.

        If bolDisplayingUserInfo = True Then
            Exit Sub
        End If

        ' Pending edits from any of the three change flags are saved before another user's data
        ' replaces them on screen.
        If bolUserSettingsChanged = True Or bolUserSettingSyncChanged = True Or bolUserSettingBodyTextChanged = True Then
            Call Update_All_User_Settings("Display_Selected_User")
        End If

        ' Set before displaying, so events raised while the controls are filled re-enter and stop
        ' at the guard above.
        bolDisplayingUserInfo = True

        Call Display_User_Information_By_ID(Get_Item_From_Coded_String(CStr(Current_User.Tag), 1), Current_User.Text, Get_Item_From_Coded_String(CStr(Current_User.Tag), 2))

        ' Tag element 1 of the current user is passed to Set_Registry_Data under slot 10.
        Call Set_Registry_Data(10, Get_Item_From_Coded_String(CStr(Current_User.Tag), 1))

        bolDisplayingUserInfo = False

    End Sub

    ''' <summary>
    ''' No Handles clause is present, so this runs only if attached with AddHandler.
    ''' </summary>
    Private Sub ListActivitiesFilter_SelectedIndexChanged(sender As Object, e As EventArgs)
        Call Check_If_Database_Can_Be_Updated()

    End Sub

End Class
