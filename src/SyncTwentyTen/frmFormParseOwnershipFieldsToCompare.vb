Public Class frmFormParseOwnershipFieldsToCompare

    ''' <summary>
    ''' True adds a new rule to the main form's ownership list, False replaces the selected one.
    ''' </summary>
    Public bolAdd As Boolean

    ' The owners are the users of the main list; the ACT ID (item 2 of the coded Tag) goes into
    ' the rule's Tag.
    Private Sub frmFormParseOwnershipFieldsToCompare_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        For Each objUser As ListViewItem In frmMainInterface.ListUsers.Items
            ComboFormUser.Items.Add(objUser.Text)
        Next
    End Sub

    Private Sub btnAddOrSave_Click(sender As Object, e As EventArgs) Handles btnAddOrSave.Click
        Dim objItem As ListViewItem
        Dim objUser As ListViewItem
        If ComboOperand1.Text.Length = 0 Or ComboFormUser.Text.Length = 0 Then
            MsgBox("You MUST select an operand and a user.", MsgBoxStyle.OkOnly, "torvolio Sync")
            Exit Sub
        End If
        If bolAdd Then
            objItem = frmMainInterface.ListFormContactFieldListMatch.Items.Add("")
            objItem.SubItems.AddRange(New String() {"", "", "", ""})
        Else
            objItem = frmMainInterface.ListFormContactFieldListMatch.SelectedItems(0)
        End If
        objItem.Text = ComboOperand1.Text
        objItem.SubItems(1).Text = txtFieldValue1.Text
        objItem.SubItems(2).Text = ComboOperand2.Text
        objItem.SubItems(3).Text = txtFieldValue2.Text
        objItem.SubItems(4).Text = ComboFormUser.Text
        For Each objUser In frmMainInterface.ListUsers.Items
            If objUser.Text = ComboFormUser.Text Then objItem.Tag = Get_Item_From_Coded_String(CStr(objUser.Tag), 2)
        Next
        frmMainInterface.bolUserSettingsChanged = True
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
