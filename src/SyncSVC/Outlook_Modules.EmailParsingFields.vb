' Builds, for one user in User_Database_Settings, the two lists of parsing rules used by email
' integration, read from Email_Parsing_Strategy and Opportunity_Parsing_Strategy for that user's
' iIndexID. Each row becomes one entry holding an Act! field ID, its field descriptor from
' ACTFM.Contacts, start and end labels, string actions, a default value and a note flag, with
' strResult cleared. The email rules are then matched against the user's ten email integration
' fields to flag search fields. If none matches, the whole email rule list is dropped. The
' opportunity rules are loaded afterwards whatever that result was.
Imports Sync_SVC.GlobalVariables


Partial Module Outlook_Modules

#Region "Email Parsing Database Utilities"

	''' <summary>
	''' iUserIndex must be a valid index into User_Database_Settings. Results are written into that
	''' entry's EmailIntegration and nothing is returned.
	''' </summary>
	Public Sub Create_Email_Parsing_Fields(ByVal iUserIndex As Integer)

		Dim strSQL As String
		Dim iCount As Integer
		Dim rstData As New ADODB.Recordset

		On Error GoTo Error_Handler

		' Only rows for this user's iIndexID are read. With no rows the block below is skipped,
		' and Parsing_Fields is not assigned by this step.
		strSQL = "Select * from Email_Parsing_Strategy Where (User_IndexID = " & User_Database_Settings(iUserIndex).iIndexID & ")"
		Call Open_Records(strSQL, adUseClient, "Create Email Parsing Fields: 1", rstData)
		iCount = 0
		If Not rstData.EOF Then
			With rstData
				' The client-side cursor opened with adUseClient gives a usable RecordCount, so
				' the array gets one slot per row up front. For example, 5 rows give an upper
				' bound of 4.
				ReDim User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(CInt(.RecordCount - 1))

				Do While Not .EOF
					' iCount is the next free slot and only advances for rows that are kept. A
					' skipped row's partly written slot is overwritten by the next row.
					User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(iCount).strACTFieldID = Check_For_DBNull_String_With_Value(.Fields("strACTFieldID").Value)
					' On Error Resume Next is in effect only for the descriptor lookup below.
					' Later failures jump to Error_Handler again.
					On Error Resume Next
					User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(iCount).fdACTFieldDescriptor = ACTFM.Contacts.GetFieldDescriptor(User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(iCount).strACTFieldID)
					If Err.Number <> 0 Then
						PCRM_Status_Handling_Module("Error on Act! Field Descriptor " & Check_For_DBNull_String_With_Value(.Fields("strACTFieldID").Value) & ": Copy Parsing Fields. Err: " & Err.Description)
						Err.Clear()
						' A rule whose Act! field cannot be resolved is left out. The other rules
						' are kept.
						On Error GoTo Error_Handler
						.MoveNext()
						Continue Do
					End If
					On Error GoTo Error_Handler

					User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(iCount).strSearchLabel = Check_For_DBNull_String_With_Value(.Fields("strLabel").Value)
					User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(iCount).strEndLabel = Check_For_DBNull_String_With_Value(.Fields("strEndLabel").Value)
					User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(iCount).strStringActions = Check_For_DBNull_String_With_Value(.Fields("strStringAction").Value)
					User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(iCount).strAct_Default = Check_For_DBNull_String_With_Value(.Fields("Defaul_Act_Value").Value)
					User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(iCount).strResult = ""
					User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(iCount).bolIsSearchField = False
					' Add_As_Note is assigned without the null check used for the string columns,
					' so a null value raises an error that goes to Error_Handler.
					User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(iCount).bolAdd_As_Note = .Fields("Add_As_Note").Value
					.MoveNext()
					iCount = iCount + 1
				Loop
				' Trims the array to the rows kept. With 5 rows and one failed lookup, iCount ends
				' at 4 and the upper bound becomes 3. If every lookup failed, the list is set to
				' Nothing so the search-field check below sees no rules.
				If iCount > 0 Then
					ReDim Preserve User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(iCount - 1)
				Else
					User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields = Nothing
				End If
			End With
		End If
		Call Close_Records(rstData)
		Dim bolSearchFieldFound As Boolean
		bolSearchFieldFound = False
		' Compares each kept rule's Act! field ID with the ten configured integration fields. For
		' example, a rule whose field ID equals strEmailIntegrationField3 is flagged as a search
		' field. Several rules can be flagged.
		If User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields IsNot Nothing Then
			For iCount = 0 To UBound(User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields)
				If (User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(iCount).strACTFieldID = User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField1) _
				Or (User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(iCount).strACTFieldID = User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField2) _
				Or (User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(iCount).strACTFieldID = User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField3) _
				Or (User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(iCount).strACTFieldID = User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField4) _
				Or (User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(iCount).strACTFieldID = User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField5) _
				Or (User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(iCount).strACTFieldID = User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField6) _
				Or (User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(iCount).strACTFieldID = User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField7) _
				Or (User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(iCount).strACTFieldID = User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField8) _
				Or (User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(iCount).strACTFieldID = User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField9) _
				Or (User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(iCount).strACTFieldID = User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField10) Then
					User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(iCount).bolIsSearchField = True
					bolSearchFieldFound = True
				End If
			Next iCount
		End If

		' Setting Parsing_Fields to Nothing is what disables email parsing for this user, as the
		' logged message states.
		If bolSearchFieldFound = False Then
			PCRM_Status_Handling_Module("No search field found on Email Parsing for user: " & User_Database_Settings(iUserIndex).strACTUsername & ". " &
										"Email parsing will be disabled.")
			User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields = Nothing
		End If

		' The first recordset was closed above, so a fresh one is created for the second query.
		' This one is closed at the exit label.
		rstData = New ADODB.Recordset
		strSQL = "Select * from Opportunity_Parsing_Strategy" & _
				" Where (User_IndexID = " & User_Database_Settings(iUserIndex).iIndexID & ")"
		Call Open_Records(strSQL, adUseClient, "Create Opportunity Parsing Fields: 1", rstData)
		iCount = 0
		If Not rstData.EOF Then
			With rstData
				' Sized the same way as the email rules. No row is skipped here, so every slot is
				' filled and no trimming follows.
				ReDim User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields_Opportunity_From_Form(CInt(.RecordCount - 1))

				Do While Not .EOF
					User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields_Opportunity_From_Form(iCount).strACTFieldID = Check_For_DBNull_String_With_Value(.Fields("strACTFieldID").Value)
					' The opportunity rules read no descriptor later, so a failed lookup only leaves it
					' empty.
					On Error Resume Next
					User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields_Opportunity_From_Form(iCount).fdACTFieldDescriptor = ACTFM.Contacts.GetFieldDescriptor(User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields_Opportunity_From_Form(iCount).strACTFieldID)
					On Error GoTo Error_Handler

					User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields_Opportunity_From_Form(iCount).strSearchLabel = Check_For_DBNull_String_With_Value(.Fields("strLabel").Value)
					User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields_Opportunity_From_Form(iCount).strEndLabel = Check_For_DBNull_String_With_Value(.Fields("strEndLabel").Value)
					User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields_Opportunity_From_Form(iCount).strStringActions = Check_For_DBNull_String_With_Value(.Fields("strStringAction").Value)
					User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields_Opportunity_From_Form(iCount).strAct_Default = Check_For_DBNull_String_With_Value(.Fields("Defaul_Act_Value").Value)
					User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields_Opportunity_From_Form(iCount).strResult = ""
					User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields_Opportunity_From_Form(iCount).bolIsSearchField = False
					User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields_Opportunity_From_Form(iCount).bolAdd_As_Note = .Fields("Add_As_Note").Value
					.MoveNext()
					iCount = iCount + 1
				Loop
			End With
		End If

' Reached on normal completion and, through Error_Handler, after any error not covered by On Error
' Resume Next. In both cases the current recordset is closed.
Exit_Create_Parsing_Fields:
		If Not rstData Is Nothing Then Call Close_Records(rstData)
		Exit Sub

' Any error outside the two descriptor lookups lands here and ends the sub without logging. The
' arrays keep whatever was filled before the failure.
Error_Handler:
		Resume Exit_Create_Parsing_Fields

	End Sub

#End Region

End Module
