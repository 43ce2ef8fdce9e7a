''' <summary>
''' Collects a value, an email field name and a condition, and appends them to the Inbox_Exclusions
''' table as one new row. After a successful insert or any runtime error, control reaches the same
''' exit block, which closes the recordset, has the main form redisplay its exception list and
''' clears the value box.
''' </summary>
Public Class frmInboxAddException

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        On Error GoTo Error_Handler

        If Me.txtFieldValue.Text.Length = 0 Then
            MsgBox("You cannot add an empty field value.")
            Exit Sub
        End If

        If Me.ComboEmailField.Text.Length = 0 Then
            MsgBox("You MUST select an Email Field.")
            Exit Sub
        End If

        Dim rs As New ADODB.Recordset

        ' Open_Records returns 1 on success. Any other result closes the recordset and leaves
        ' before the exit block, so the main list is not refreshed and the typed value is kept.
        If Open_Records("Inbox_Exclusions", ADODB.CursorLocationEnum.adUseClient, "Add Inbox Exclusions", rs) <> 1 Then
            MsgBox("Failed to open Inbox Exceptions database.")
            Close_Records(rs)
            Exit Sub
        End If

        With rs
            .AddNew()
            .Fields("InboxValue").Value = Me.txtFieldValue.Text
            ' The condition is stored as the combo's zero-based position, not its text, so
            ' reordering the combo items changes the meaning of rows already saved.
            .Fields("InboxOperand").Value = Me.ComboCondition.SelectedIndex
            .Fields("InboxField").Value = Me.ComboEmailField.Text
            .Update()
            .Requery()
        End With

        MsgBox("Inbox Exclusion Added.")

' Reached by falling through after success and by Resume after an error, so cleanup runs in both
' cases.
Error_Handler_Exit:

        Close_Records(rs)

        frmMainInterface.Display_Inbox_Exception()

        Me.txtFieldValue.Text = ""

        Exit Sub

Error_Handler:
        MsgBox("Error: " & Err.Description & ". on Inbox Exclusion.")
        Resume Error_Handler_Exit

    End Sub

    Private Sub frmInboxAddException_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Preselects the first entry of each combo so the form opens with a field and a condition
        ' already chosen.
        Me.ComboEmailField.SelectedIndex = 0
        Me.ComboCondition.SelectedIndex = 0
    End Sub
End Class
