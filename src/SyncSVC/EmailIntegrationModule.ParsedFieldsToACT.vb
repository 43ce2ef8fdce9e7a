' Writes values parsed from incoming data into ACT contact fields and finds contacts by email
' address. Set_ACT_Field_With_Parsed_Data picks a conversion from the field's data type and writes
' through the field object's SetValue. It hands text to Set_ACT_Value_With_Size_Checking and phone
' fields to Set_ACT_Phone_Number_On_Contact, which rebuilds a PhoneNumber from its parsed parts.
' Retrieve_Act_Contact_List_By_Email_Address tries each email column in turn and stops at the
' first lookup that returns contacts. Errors are logged through PCRM_Status_Handling_Module with a
' step code rather than raised to the caller.
Imports Sync_SVC.Database_Access_Routines
Imports Sync_SVC.ConversionRoutine
Imports Sync_SVC.GlobalVariables

Partial Module EmailIntegrationModule

	''' <summary>
	''' Converts ACT_Value to the type the field expects and stores it on ACT_Contact_Item;
	''' Field_Record_Name is used only for phone fields, where the phone descriptor is found by that
	''' name.
	''' </summary>
	Public Sub Set_ACT_Field_With_Parsed_Data(ByRef Field_Record_Object As Object, _
											  ByRef ACT_Value As Object, _
											  ByRef ACT_Contact_Item As Object, _
											  ByVal iUserIndex As Integer, _
											  ByVal Field_Record_Name As String)
		On Error GoTo Set_ACT_Field_With_Parsed_Data_Err

		' strError is reassigned before each step, so the logged code names the last branch
		' reached before a failure.
		Dim strError As String = "SEACT00011"

		' Read-only fields are skipped entirely, so no conversion or error is attempted on them.
		If Field_Record_Object.IsReadOnly = True Then
			Exit Sub
		End If

		' A value equal to this marker leaves the field untouched; Nothing does not match it and
		' falls through to the clearing branch below.
		If ACT_Value = "[DNIT]" Then Exit Sub

		'Actually, I'm calling this routine with the field object, the field value, and the 
		'contact/user record object...

		strError = "SEACT00012"
		' A Nothing value clears the field whatever its type, before any type-specific conversion
		' runs.
		If ACT_Value Is Nothing Then
			strError = "SEACT00014"
			Field_Record_Object.SetValue(ACT_Contact_Item, Nothing)
		Else
			strError = "SEACT00013"
			Select Case Field_Record_Object.ACTFieldType
				Case CType(13, Act.Framework.Database.FieldDataType)
					strError = "SEACT0004-12"
					If IsDate(ACT_Value) = True Then
						' A date that CompareDateOnly matches to either of these two dates is
						' stored as Nothing instead of a date; unparseable text such as
						' "2/30/2020" is cleared too.
						If CompareDateOnly(CDate(ACT_Value), CDate("1/1/4500")) = True Or _
						   CompareDateOnly(CDate(ACT_Value), CDate("1/1/4501")) = True Then
							Field_Record_Object.SetValue(ACT_Contact_Item, Nothing)
						Else
							Field_Record_Object.SetValue(ACT_Contact_Item, CDate(ACT_Value))
						End If
					Else
						Field_Record_Object.SetValue(ACT_Contact_Item, Nothing)
					End If
				Case CType(15, Act.Framework.Database.FieldDataType)
					strError = "SEACT0005"
					' Unlike the later numeric branches, non-numeric text here leaves the existing
					' value in place rather than clearing it.
					If IsNumeric(ACT_Value) = True Then
						Field_Record_Object.SetValue(ACT_Contact_Item, CDec(ACT_Value))
					End If
				Case CType(1, Act.Framework.Database.FieldDataType)
					strError = "SEACT0001"
					' Non-empty text goes through the size-checking writer; empty text clears the
					' field.
					If Len(ACT_Value.ToString) > 0 Then
						Set_ACT_Value_With_Size_Checking(Field_Record_Object, _
														 ACT_Value, _
														 ACT_Contact_Item)
					Else
						Field_Record_Object.SetValue(ACT_Contact_Item, Nothing)
					End If
				Case CType(8, Act.Framework.Database.FieldDataType)
					strError = "SEACT0002"
					If IsNumeric(ACT_Value) = True Then
						Field_Record_Object.SetValue(ACT_Contact_Item, CDec(ACT_Value))
					Else
						Field_Record_Object.SetValue(ACT_Contact_Item, Nothing)
					End If
				Case CType(10, Act.Framework.Database.FieldDataType)
					strError = "SEACT0003"
					If IsDate(ACT_Value) = True Then
						If CompareDateOnly(CDate(ACT_Value), CDate("1/1/4500")) = True Or _
						   CompareDateOnly(CDate(ACT_Value), CDate("1/1/4501")) = True Then
							Field_Record_Object.SetValue(ACT_Contact_Item, Nothing)
						Else
							Field_Record_Object.SetValue(ACT_Contact_Item, CDate(ACT_Value))
						End If
					Else
						Field_Record_Object.SetValue(ACT_Contact_Item, Nothing)
					End If
				Case CType(12, Act.Framework.Database.FieldDataType)
					strError = "SEACT0004"
					If IsDate(ACT_Value) = True Then
						If CompareDateOnly(CDate(ACT_Value), CDate("1/1/4500")) = True Or _
						   CompareDateOnly(CDate(ACT_Value), CDate("1/1/4501")) = True Then
							Field_Record_Object.SetValue(ACT_Contact_Item, Nothing)
						Else
							Field_Record_Object.SetValue(ACT_Contact_Item, CDate(ACT_Value))
						End If
					Else
						Field_Record_Object.SetValue(ACT_Contact_Item, Nothing)
					End If
				Case CType(9, Act.Framework.Database.FieldDataType)
					strError = "SEACT0005"
					If IsNumeric(ACT_Value) = True Then
						Field_Record_Object.SetValue(ACT_Contact_Item, CDec(ACT_Value))
					Else
						Field_Record_Object.SetValue(ACT_Contact_Item, Nothing)
					End If
				Case CType(5, Act.Framework.Database.FieldDataType)
					strError = "SEACT0006"
					' Empty text in this branch writes nothing and keeps the old value.
					If Len(ACT_Value.ToString) > 0 Then
						Set_ACT_Value_With_Size_Checking(Field_Record_Object, _
														 ACT_Value, _
														 ACT_Contact_Item)
					End If
				Case CType(7, Act.Framework.Database.FieldDataType)
					strError = "SEACT0007"
					If IsNumeric(ACT_Value) = True Then
						' CInt rounds half to even, so "2.5" stores 2 and "3.5" stores 4; numeric
						' text beyond Integer range such as "3000000000" raises an overflow that
						' the handler logs.
						Dim lngTempValue As Integer = CInt(ACT_Value)
						Field_Record_Object.SetValue(ACT_Contact_Item, lngTempValue)
					Else
						Field_Record_Object.SetValue(ACT_Contact_Item, Nothing)
					End If
				Case CType(17, Act.Framework.Database.FieldDataType)
					strError = "SEACT0007-10"
					If Len(ACT_Value) > 0 Then
						' Either way the value goes to the phone helper, which clears the phone
						' itself when the text is empty.
						Set_ACT_Phone_Number_On_Contact(ACT_Contact_Item, _
														Field_Record_Name, ACT_Value)
					Else
						Set_ACT_Phone_Number_On_Contact(ACT_Contact_Item, _
														Field_Record_Name, ACT_Value)
					End If
				Case CType(11, Act.Framework.Database.FieldDataType)
					strError = "SEACT00010"
					If IsDate(ACT_Value) = True Then
						If CompareDateOnly(CDate(ACT_Value), CDate("1/1/4500")) = True Or _
						   CompareDateOnly(CDate(ACT_Value), CDate("1/1/4501")) = True Then
							Field_Record_Object.SetValue(ACT_Contact_Item, Nothing)
						Else
							Field_Record_Object.SetValue(ACT_Contact_Item, CDate(ACT_Value))
						End If
					Else
						Field_Record_Object.SetValue(ACT_Contact_Item, Nothing)
					End If
				Case CType(0, Act.Framework.Database.FieldDataType)
					strError = "SEACT00011"

					' With the global flag off, a failed CBool jumps to the error handler and the
					' field is left unchanged.
					If bolOnErrorResumeNext = True Then On Error Resume Next

					Dim bolTempValue As Boolean = CBool(ACT_Value)

					' CBool accepts "True", "False" and numbers ("0" is False, "5" is True) but
					' not "Yes"; this fallback maps "TRUE" or "YES" in any case to True and any
					' other text to False.
					If Err.Number Then
						Err.Clear()
						If UCase(ACT_Value) = "TRUE" Or _
						   UCase(ACT_Value) = "YES" Then
							bolTempValue = True
						Else
							bolTempValue = False
						End If
					End If
					Field_Record_Object.SetValue(ACT_Contact_Item, bolTempValue)
				Case Else
					strError = "SEACT0008"

					' Types not matched above are written as text through the size-checking
					' writer.
					Set_ACT_Value_With_Size_Checking(Field_Record_Object, _
													 ACT_Value, _
													 ACT_Contact_Item)
			End Select
		End If

Set_ACT_Field_With_Parsed_Data_Exit:

		Exit Sub
Set_ACT_Field_With_Parsed_Data_Err:
		' The field name is appended so the log shows which field failed; the error is swallowed
		' and the sub exits normally.
		PCRM_Status_Handling_Module("Error at: " & strError & _
									" on Set_ACT_Field_With_Parsed_Data. Err: " & _
									Err.Description & " on field: " & Field_Record_Object.Name)
		Resume Set_ACT_Field_With_Parsed_Data_Exit
	End Sub

	''' <summary>
	''' Replaces one named phone on a contact with a number built from the parsed text, keeping the
	''' current area code available to the parser.
	''' </summary>
	Private Sub Set_ACT_Phone_Number_On_Contact(ByRef ACT_Contact As Act.Framework.Contacts.Contact, _
												ByVal strPhoneFieldName As String, _
												ByVal strPhoneNumber As String)
		Dim Phone_Parse As Phone_Number_Structure = Nothing
		Dim objNewPhoneNumber As Act.Framework.Phones.PhoneNumber = Nothing

		Dim strFirstPhoneName As String = ""
		Dim strFirstPhoneNumber As String = ""

		Dim objExistingPhoneNumber As Act.Framework.Phones.PhoneNumber
		Dim objCurrentPhoneStructure As Global.Sync_SVC.GlobalVariables.Phone_Number_Structure
		Dim strFolderName As String = ""
		Dim strError As String

		' 1/27/2014 - GetPhoneNumberFieldDescriptor will throw an exception if invalid phone name is passed
		' GetPhoneNumberFieldDescriptor is using the DisplayName not the DatabaseField in it's search.
		Dim objPhoneFieldDescriptor As Act.Framework.Phones.PhoneNumberFieldDescriptor
		Try
			' The descriptor is looked up by display name; an unknown name throws, and the phone
			' is then skipped with no log entry.
			objPhoneFieldDescriptor = ACTFM.PhoneManager. _
				GetPhoneNumberFieldDescriptor(strPhoneFieldName)
		Catch ex As Exception
			Err.Clear()
			Exit Sub
		End Try

		' Empty input clears the phone instead of parsing it.
		If Len(strPhoneNumber) = 0 Then
			strError = "PHN007"
			objPhoneFieldDescriptor.SetValue(ACT_Contact, Nothing)
		Else
			strError = "PHN001"
			' The existing number is parsed first so its area code can be passed into the parse of
			' the new text; with no existing number an empty parse supplies the area code.
			objExistingPhoneNumber = CType(objPhoneFieldDescriptor.GetValue(ACT_Contact), Act.Framework.Phones.PhoneNumber)
			If objExistingPhoneNumber Is Nothing Then
				objCurrentPhoneStructure = Parse_Phone_Number("", False, "")
			Else
				objCurrentPhoneStructure = Parse_ACT_Phone_Number(objExistingPhoneNumber)
			End If

			Phone_Parse = Parse_Phone_Number(strPhoneNumber,
											 True,
											 objCurrentPhoneStructure.strPhoneNumberAreaCode)

			' If parsing leaves no digits, the phone is cleared rather than stored empty.
			If Len(Phone_Parse.strPhoneNumber_Unformatted) = 0 Then
				strError = "PHN007"
				objPhoneFieldDescriptor.SetValue(ACT_Contact, Nothing)
			Else
				' The stored number joins area code and unformatted digits; the country code must
				' convert with CInt, and non-numeric text throws out of this sub.
				objNewPhoneNumber = New Act.Framework.Phones.PhoneNumber(Phone_Parse.strPhoneNumberFormattedWithAreacode,
																		 Phone_Parse.strPhoneNumberAreaCode &
																			Phone_Parse.strPhoneNumber_Unformatted,
																		 Nothing,
																		 CInt(Phone_Parse.strCountryCode))
				strError = "PHN004"
				objPhoneFieldDescriptor.SetValue(ACT_Contact, objNewPhoneNumber)

				If Err.Number Then Err.Clear()
			End If
		End If
	End Sub

	''' <summary>
	''' Returns the first non-empty contact list found by email, or Nothing for an empty address, no
	''' match, or an error.
	''' </summary>
	Public Function Retrieve_Act_Contact_List_By_Email_Address(ByVal strEmailAddress As String) _
		As Act.Framework.Contacts.ContactList

		Dim ACT_Contact_Lookup As Act.Framework.Lookups.ContactLookup
		Dim ACT_Contact_List As Act.Framework.Contacts.ContactList = Nothing
		Dim arrTempContactList() As Guid = Nothing
		Dim intCount As Integer
		Dim intTotalContacts As Integer = 0
		Dim bolFirstTry As Boolean = False
		Dim strToName As String = ""
		Dim bolContactLookupError As Boolean = True

		If Len(strEmailAddress) = 0 Then
			Retrieve_Act_Contact_List_By_Email_Address = Nothing
			Exit Function
		End If

		' Each pass builds criteria for one email column only and overwrites the shared
		' Lookup_Email_General_Criteria; with three columns and a match only in the second, pass
		' one finds none, pass two returns, and pass three never runs.
		For intCount = 1 To TotalEmailDescriptors
			Lookup_Email_General_Criteria = _
				   Create_ACT_Lookup_Criteria_For_One_Column_Only(strEmailAddress, intCount)

			' Errors from the lookup call are caught inline so a failing column moves on to the
			' next instead of ending the search.
			On Error Resume Next

			ACT_Contact_Lookup =
				ACTFM.Lookups.LookupContactsReplace(Lookup_Email_General_Criteria, True, True)
			If Err.Number Then
				Err.Clear()
				On Error GoTo Retrieve_Act_Contact_List_By_Email_Address_Err
			Else
				On Error GoTo Retrieve_Act_Contact_List_By_Email_Address_Err
				' A null lookup result skips straight to the next column.
				If ACT_Contact_Lookup Is Nothing Then
					GoTo Next_Loop
				End If

				' From here errors go to the handler, so a failure in GetContacts or Count ends
				' the whole search with Nothing.
				ACT_Contact_List = ACT_Contact_Lookup.GetContacts(Nothing)
				If Err.Number Then
					Err.Clear()
					On Error GoTo Retrieve_Act_Contact_List_By_Email_Address_Err
				Else
					' An empty list does not stop the loop; only a list with at least one contact
					' is returned.
					If ACT_Contact_List.Count > 0 Then
						Retrieve_Act_Contact_List_By_Email_Address = ACT_Contact_List
						Exit For
					End If
				End If
			End If
Next_Loop:
		Next

Retrieve_Act_Contact_List_By_Email_Address_Exit:
		Exit Function
Retrieve_Act_Contact_List_By_Email_Address_Err:
		' Any trapped error makes the function return Nothing, the same as finding no match.
		Retrieve_Act_Contact_List_By_Email_Address = Nothing
		Resume Retrieve_Act_Contact_List_By_Email_Address_Exit
	End Function

End Module
