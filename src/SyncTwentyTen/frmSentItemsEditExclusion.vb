' Edits one row of Sent_Items_Exclusions, chosen by strExclusionID. The save handler checks both
' inputs, opens the row through Open_Records, writes three fields and saves them. It then
' refreshes the main form's exceptions list and closes, whether or not the save succeeded.
Option Strict Off
Option Explicit On
Imports ADODB

Public Class frmSentItemsEditExclusion
	
	Public strExclusionID As Integer
	
	Private Sub SaveExclusion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveExclusion.Click
		Dim Ex As ADODB.Recordset
		Ex = New ADODB.Recordset
		Dim strSQL As String
		
		On Error GoTo ErrorHandler
		
		If Len(txtFieldValue.Text) = 0 Then
			MsgBox("You cannot add an empty field value.")
			Exit Sub
		End If
		
		
		If Len(ComboEmailField.Text) = 0 Then
			MsgBox("You MUST select an Email Field.")
			Exit Sub
		End If
		
		strSQL = "Select * from Sent_Items_Exclusions Where " & "((ID) = " & strExclusionID & ")"
		
		' Any result other than 1 is treated as a failed open.
		If Open_Records(strSQL, ADODB.CursorLocationEnum.adUseClient, "Edit Exclusion Save", Ex) <> 1 Then
			MsgBox("Failed to save Sent Email Exceptions database edit.")
			Close_Records(Ex)
			Exit Sub
		Else
			With Ex
				.Fields("SentItemValue").Value = txtFieldValue.Text
				' Stores the combo's zero-based position, not its text; this is -1 when nothing is
				' selected.
				.Fields("SentItemOperand").Value = ComboCondition.SelectedIndex
				.Fields("SentItemField").Value = ComboEmailField.Text
				.Update()
				.Requery()
			End With
			MsgBox("Send Items Exclusion Saved.")
			' Skips ErrorHandler so that success and failure both reach the same cleanup.
			GoTo CloseRecords
		End If
		
ErrorHandler: 
		MsgBox("Error: " & Err.Description & ". on Sent Items Edit Exclusion.")
		Resume CloseRecords
		
CloseRecords: 
		Close_Records(Ex)
		
		frmMainInterface.Display_Sent_Items_Exceptions()
		
		Me.Close()
	End Sub
	
	
	
	Private Sub frmSentItemsEditExclusion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
	End Sub
End Class
