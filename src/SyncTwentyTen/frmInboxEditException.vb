''' <summary>
''' Overwrites the value, condition and email field of one existing Inbox_Exclusions row. The row is
''' chosen by the ID that the caller places in strExclusionID before the save button is clicked. As
''' in the add form, success and runtime errors both end in one exit block, which closes the
''' recordset, refreshes the main form's exception list and closes this form.
''' </summary>
Public Class frmInboxEditException

    ''' <summary>
    ''' Read through Val, so text that does not start with a number selects ID 0.
    ''' </summary>
    Public strExclusionID As String

    Private Sub SaveExclusion_Click(sender As Object, e As EventArgs) Handles SaveExclusion.Click

        Dim rs As ADODB.Recordset

        On Error GoTo Error_Handler

        If Me.txtFieldValue.Text.Length = 0 Then
            MsgBox("You cannot add an empty field value.")
            Exit Sub
        End If

        If Me.ComboEmailField.Text.Length = 0 Then
            MsgBox("You MUST select an Email Field.")
            Exit Sub
        End If

        rs = New ADODB.Recordset

        ' The ID is turned into a number before it is joined into the SQL text. If no row matches,
        ' the field assignments below raise an error that Error_Handler reports.
        If Open_Records("Select * from Inbox_Exclusions Where ((ID) = " & Val(strExclusionID) & ")", ADODB.CursorLocationEnum.adUseClient, "Edit Inbox Exclusion Save", rs) <> 1 Then
            MsgBox("Failed to save Inbox Exceptions database edit.")
            Close_Records(rs)
            Exit Sub
        End If

        With rs
            .Fields("InboxValue").Value = Me.txtFieldValue.Text
            ' Saved as the combo's zero-based position, the same way the add form stores it.
            .Fields("InboxOperand").Value = Me.ComboCondition.SelectedIndex
            .Fields("InboxField").Value = Me.ComboEmailField.Text
            .Update()
            .Requery()
        End With

        MsgBox("Inbox Exclusion Saved.")

Error_Handler_Exit:

        Close_Records(rs)

        frmMainInterface.Display_Inbox_Exception()

        Me.Close()

        Exit Sub

Error_Handler:
        MsgBox("Error: " & Err.Description & ". on Inbox Edit Exclusion.")
        Resume Error_Handler_Exit

    End Sub

    Private Sub frmInboxEditException_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
