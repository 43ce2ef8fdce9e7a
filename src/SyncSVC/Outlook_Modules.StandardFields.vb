' Checks whether a field name is one of a fixed list of built-in contact field names, and loads
' the field match table into a shared global array. Is_Outlook_Standard_Field is a plain lookup
' with no side effects. Setup_Global_Array_Of_Fields_To_Convert resets the global array and its
' count iNumber_Outlook_Fields, then walks the Field_Match records. It copies every row that has
' an Outlook field name into the array and closes the recordset on both the normal and the error
' exit.
Partial Module Outlook_Modules
    ''' <summary>
    ''' Returns True only when the name matches an entry in the list below, so an empty or unlisted
    ''' name gives False; the argument is read but never changed despite being ByRef.
    ''' </summary>
    Function Is_Outlook_Standard_Field(ByRef strOutlookField As String) As Boolean
        'Determine if the outlook field is a standard field.

        On Error GoTo End_Function

        ' The result starts as False so that both the Case Else branch and any error path return
        ' False.
        Is_Outlook_Standard_Field = False

        With strOutlookField
            Select Case strOutlookField
                Case "Account",
                "Anniversary",
                "AssistantName",
                "AssistantTelephoneNumber",
                "Birthday",
                "Business2TelephoneNumber",
                "BusinessAddress",
                "BusinessAddressCity",
                "BusinessAddressCountry",
                "BusinessAddressPostalCode",
                "BusinessAddressPostOfficeBox",
                "BusinessAddressState",
                "BusinessAddressStreet",
                "BusinessFaxNumber",
                "BusinessHomePage",
                "BusinessTelephoneNumber",
                "CallbackTelephoneNumber",
                "CarTelephoneNumber",
                "Categories",
                "Children",
                "Companies",
                "CompanyMainTelephoneNumber",
                "CompanyName",
                "ComputerNetworkName",
                "CustomerID",
                "Department",
                "Email1Address",
                "Email1AddressType",
                "Email2Address",
                "Email2AddressType",
                "Email3Address",
                "Email3AddressType",
                "FileAs",
                "FirstName",
                "FTPSite",
                "FullName",
                "Gender",
                "GovernmentIDNumber",
                "Hobby",
                "Home2TelephoneNumber",
                "HomeAddress",
                "HomeAddressCity",
                "HomeAddressCountry",
                "HomeAddressPostalCode",
                "HomeAddressPostOfficeBox",
                "HomeAddressState",
                "HomeAddressStreet",
                "HomeFaxNumber",
                "HomeTelephoneNumber",
                "IMAddress",
                "Initials",
                "InternetFreeBusyAddress",
                "ISDNNumber",
                "JobTitle",
                "Journal",
                "Language",
                "LastName",
                "MailingAddress",
                "MailingAddressCity",
                "MailingAddressCountry",
                "MailingAddressPostalCode",
                "MailingAddressPostOfficeBox",
                "MailingAddressState",
                "MailingAddressStreet",
                "ManagerName",
                "MiddleName",
                "Mileage",
                "MobileTelephoneNumber",
                "NetMeetingAlias",
                "NetMeetingServer",
                "NickName",
                "OfficeLocation",
                "OrganizationalIDNumber",
                "OtherAddress",
                "OtherAddressCity",
                "OtherAddressCountry",
                "OtherAddressPostalCode",
                "OtherAddressPostOfficeBox",
                "OtherAddressState",
                "OtherAddressStreet",
                "OtherFaxNumber",
                "OtherTelephoneNumber",
                "PagerNumber",
                "PersonalHomePage",
                "PrimaryTelephoneNumber",
                "Profession",
                "RadioTelephoneNumber",
                "ReferredBy",
                "Spouse",
                "Subject",
                "Suffix",
                "TelexNumber",
                "Title",
                "TTYTDDTelephoneNumber",
                "User1",
                "User2",
                "User3",
                "User4",
                "WebPage"
                    Is_Outlook_Standard_Field = True

                ' Names not in the list fall through here and leave the earlier False in place.
                Case Else

            End Select
        End With

        Exit Function

Exit_Function:
        Exit Function

' Any runtime error is turned into a False result rather than being raised to the caller.
End_Function:
        Resume Exit_Function
    End Function

    Sub Setup_Global_Array_Of_Fields_To_Convert()
        'We need to find out how many fields in the field match table we have.  Create an array with the Outlook field,
        'ACT! Field Name, Type
        Dim Field_Match_Table As New ADODB.Recordset

        '2/26/09
        Dim sStep As String

        On Error GoTo Error_Handler

        ' Clearing the count and the array first means each call rebuilds the list from the table
        ' rather than appending to an earlier run.
        iNumber_Outlook_Fields = 0

        ReDim Outlook_Fields_To_Convert(0)

        ' Opens the Field_Match table with a server-side cursor; the text names the caller for the
        ' open routine's messages.
        Call Open_Records("Field_Match", ADODB.CursorLocationEnum.adUseServer, "Setup Global Array of Fields to convert", Field_Match_Table)

        With Field_Match_Table
            Do While Field_Match_Table.EOF = False
                'Only add the field if there is an outlook_field_name.
                sStep = "CS1016"
                ' Rows whose Outlook_Field_Name comes back with zero length jump to Skip_This_One,
                ' so they neither raise the count nor take an array slot.
                If Len(Check_For_DBNull_String_With_Value(.Fields("Outlook_Field_Name").Value)) = 0 Then 'We need to tell the user there is no Outlook field name.
                    '6/21/05 - don't send e-mail now - log file handles it.
                    GoTo Skip_This_One
                End If

                iNumber_Outlook_Fields = iNumber_Outlook_Fields + 1

                ' The upper bound is set equal to the new count, so data sits at indexes 0 to
                ' count-1 and the top slot stays empty. For example, after the third accepted row
                ' the count is 3, the bounds are 0 to 3, and the row is written at index 2.
                ReDim Preserve Outlook_Fields_To_Convert(iNumber_Outlook_Fields)

                Outlook_Fields_To_Convert(iNumber_Outlook_Fields - 1).ACT_Field_ID = .Fields("ACT_Field_Number").Value
                ' Field_Type is passed to Check_For_Null as the Field object, while the other
                ' columns are read from their Value directly.
                Outlook_Fields_To_Convert(iNumber_Outlook_Fields - 1).Outlook_Field_Type = Check_For_Null(.Fields("Field_Type"))
                Outlook_Fields_To_Convert(iNumber_Outlook_Fields - 1).User_Defined = .Fields("Outlook_User_Defined_Field").Value
                Outlook_Fields_To_Convert(iNumber_Outlook_Fields - 1).Outlook_Field_Name = .Fields("Outlook_Field_Name").Value
                Outlook_Fields_To_Convert(iNumber_Outlook_Fields - 1).ACT_Field_Name = .Fields("ACT_Field_Name").Value
                Outlook_Fields_To_Convert(iNumber_Outlook_Fields - 1).ACT_Field_Type = .Fields("ACT_Field_Type").Value
                sStep = "CS1018"
Skip_This_One:
                ' Reached both after copying a row and after skipping one, so every record is
                ' visited exactly once.
                .MoveNext()
            Loop
        End With 'Field_Match_Table

' Both normal completion and the error handler's Resume arrive here, so the recordset is closed on
' every exit.
Exit_Function:
        Call Close_Records(Field_Match_Table)

        Exit Sub
Error_Handler:
        ' After reporting, the array keeps whatever rows were copied before the error, with
        ' iNumber_Outlook_Fields matching that partial count.
        Call PCRM_Status_Handling_Module("Error on Setup Global Array Of Fields To Convert. Error: " & Err.Description)

        Resume Exit_Function
    End Sub
End Module
