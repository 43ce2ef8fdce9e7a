' Adds one row to the Sent_Items_Exclusions table from the value text, the condition combo and the
' email field combo, then refreshes the main interface's exception list. Load preselects the first
' entry of both combos.
Imports ADODB

Public Class frmSentItemsAddExclusion
    
Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
    ' add a row to the Sent_Items_Exclusions table
    ' fields needed:    SentItemValue, SentItemOperand, SentItemField

    On Error GoTo ErrorCatcher
    Dim rs As New Recordset

    If txtFieldValue.Text.Length = 0 Then
        MsgBox("You cannot add an empty field value.")
        Exit Sub
    End If

    If ComboEmailField.Text.Length = 0 Then
        MsgBox("You MUST select an Email Field.")
        Exit Sub
    End If

    ' Anything other than 1 counts as failure to open.
    If Open_Records("Sent_Items_Exclusions", ADODB.CursorLocationEnum.adUseClient, "Add Sent Items Exclusions", rs) <> 1 Then
        MsgBox("Failed to open Sent Email Exceptions database.")
        Close_Records(rs)
        Exit Sub
    End If

    With rs

        .AddNew()

        rs.Fields("SentItemValue").Value = txtFieldValue.Text
        ' The condition is stored as its position in the combo, not its text, so reordering the
        ' combo items changes what saved rows mean.
        rs.Fields("SentItemOperand").Value = ComboCondition.SelectedIndex
        rs.Fields("SentItemField").Value = ComboEmailField.Text

        .Update()
        .Requery()

    End With

    MsgBox("Send Items Exclusion Added.")
ErrorCloser:
    Close_Records(rs)
    frmMainInterface.Display_Sent_Items_Exceptions()
    txtFieldValue.Text = ""
    Exit Sub
' After the error message, control resumes at ErrorCloser, so the recordset is closed, the list
' refreshed and the value cleared on failure too.
ErrorCatcher:
    MsgBox("Error: " & Err.Description & ". on Sent Items Add Exclusion.")
    Resume ErrorCloser
End Sub

Private Sub frmSentItemsAddExclusion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    ComboEmailField.SelectedIndex = 0
    ComboCondition.SelectedIndex = 0
End Sub

End Class
