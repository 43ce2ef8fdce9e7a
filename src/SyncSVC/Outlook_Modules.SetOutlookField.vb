' Writes one value into one named property of a Redemption contact item, chosen by a field-name
' string taken from a mapping table. Set_Outlook_Field is called once per mapped field, so filling
' a whole contact takes one call for each pair of field name and value. Most names are copied
' straight across. Dates and gender are checked before they are written, and the three e-mail
' address fields also rebuild their display names from the contact's current FullName. Unknown
' names are passed to PCRM_Status_Handling_Module, and any runtime error during a write is
' swallowed, so the caller always gets control back without an exception.
Imports Act.Framework
Imports Redemption


Partial Module Outlook_Modules


    ''' <summary>
    ''' Only the passed contact item is changed, and only in memory. None of the three ByRef
    ''' arguments is reassigned, and nothing here saves the item, so saving stays with the caller.
    ''' </summary>
    Sub Set_Outlook_Field(ByRef strOutlookField As String, ByRef strFieldValue As Object, ByRef OutlookContactItem As Redemption.RDOContactItem)

        ' Purpose   : This sub sets the Outlook Record field based on matching relational (Outlook display to Outlook field) mapping table
        '             This will not handle all the outlook fields.  Some don't make sense to read / write (meeting ID, etc)
        On Error GoTo L201
        ' Exactly one Case runs per call. A name that matches none of the listed strings falls to
        ' Case Else, and no property changes.
        Select Case strOutlookField
            ' "Account" matches but writes nothing, so it does not reach the Case Else report.
            Case "Account"
            Case "Anniversary"
                ' A value that IsDate rejects, such as an empty string, leaves the current
                ' anniversary as it was rather than clearing it. An accepted value is assigned as
                ' the Object and converted implicitly on assignment.
                If IsDate(strFieldValue) Then
                    OutlookContactItem.Anniversary = strFieldValue

                End If

            Case "AssistantName"
                ' This case and the plain cases below hand the Object straight to the property and
                ' rely on implicit conversion. A value that cannot be converted raises an error
                ' that the handler at L201 absorbs, leaving that property unchanged.
                OutlookContactItem.AssistantName = strFieldValue

            Case "AssistantTelephoneNumber"
                OutlookContactItem.AssistantTelephoneNumber = strFieldValue

            Case "Birthday"
                If IsDate(strFieldValue) Then
                    ' Birthday is converted explicitly before it is assigned. If the conversion
                    ' still throws, the error handler ends the sub quietly and the birthday stays
                    ' as it was.
                    Dim dte As DateTime = Convert.ToDateTime(strFieldValue)
                    OutlookContactItem.Birthday = dte
                End If

            Case "BusinessAddress"
                OutlookContactItem.BusinessAddress = strFieldValue

            Case "BusinessAddressCity"
                OutlookContactItem.BusinessAddressCity = strFieldValue

            Case "BusinessAddressCountry"
                OutlookContactItem.BusinessAddressCountry = strFieldValue

            Case "BusinessAddressPostalCode"
                OutlookContactItem.BusinessAddressPostalCode = strFieldValue

            Case "BusinessAddressPostOfficeBox"
                OutlookContactItem.BusinessAddressPostOfficeBox = strFieldValue

            Case "BusinessAddressState"
                OutlookContactItem.BusinessAddressState = strFieldValue

            Case "BusinessAddressStreet"
                OutlookContactItem.BusinessAddressStreet = strFieldValue

            Case "BusinessFaxNumber"
                OutlookContactItem.BusinessFaxNumber = strFieldValue

            Case "BusinessHomePage"
                OutlookContactItem.BusinessHomePage = strFieldValue

            Case "BusinessTelephoneNumber"
                OutlookContactItem.BusinessTelephoneNumber = strFieldValue

            Case "Business2TelephoneNumber"
                OutlookContactItem.Business2TelephoneNumber = strFieldValue

            Case "CallbackTelephoneNumber"
                OutlookContactItem.CallbackTelephoneNumber = strFieldValue

            Case "CarTelephoneNumber"
                OutlookContactItem.CarTelephoneNumber = strFieldValue

            Case "Categories"
                OutlookContactItem.Categories = strFieldValue

            Case "Children"
                OutlookContactItem.Children = strFieldValue

            Case "Companies"
                OutlookContactItem.Companies = strFieldValue

            Case "CompanyMainTelephoneNumber"
                OutlookContactItem.CompanyMainTelephoneNumber = strFieldValue

            Case "CompanyName"
                OutlookContactItem.CompanyName = strFieldValue

            Case "ComputerNetworkName"
                OutlookContactItem.ComputerNetworkName = strFieldValue

            Case "CustomerID"
                OutlookContactItem.CustomerID = strFieldValue

            Case "Department"
                OutlookContactItem.Department = strFieldValue

            Case "Email1Address"
                ' The address is written even when it is empty, so an empty value clears it. The
                ' display name is rebuilt only for a non-empty value, so clearing the address
                ' leaves the old display name in place.
                OutlookContactItem.Email1Address = strFieldValue
                If Len(strFieldValue) > 0 Then
                    ' FullName is read as it stands at this moment, so if the mapping writes
                    ' FullName after Email1Address, the display name stays as the bare address.
                    ' For example, FullName "Smith" with value "s1" gives "Smith (s1)", while an
                    ' empty FullName gives just "s1".
                    If Len(OutlookContactItem.FullName) = 0 Then
                        OutlookContactItem.Email1DisplayName = strFieldValue
                    Else
                        OutlookContactItem.Email1DisplayName = OutlookContactItem.FullName & " (" & strFieldValue & ")"
                    End If
                End If

            Case "Email1AddressType"
                OutlookContactItem.Email1AddressType = strFieldValue

            Case "Email2Address"
                ' Uses the same address and display-name logic as Email1, applied to the second
                ' address slot, so the same ordering dependence on FullName holds.
                OutlookContactItem.Email2Address = strFieldValue
                If Len(strFieldValue) > 0 Then
                    If Len(OutlookContactItem.FullName) = 0 Then
                        OutlookContactItem.Email2DisplayName = strFieldValue
                    Else
                        OutlookContactItem.Email2DisplayName = OutlookContactItem.FullName & " (" & strFieldValue & ")"
                    End If
                End If

            Case "Email2AddressType"
                OutlookContactItem.Email2AddressType = strFieldValue

            Case "Email3Address"
                ' Uses the same address and display-name logic again, for the third address slot.
                OutlookContactItem.Email3Address = strFieldValue
                If Len(strFieldValue) > 0 Then
                    If Len(OutlookContactItem.FullName) = 0 Then
                        OutlookContactItem.Email3DisplayName = strFieldValue
                    Else
                        OutlookContactItem.Email3DisplayName = OutlookContactItem.FullName & " (" & strFieldValue & ")"
                    End If
                End If

            Case "Email3AddressType"
                OutlookContactItem.Email3AddressType = strFieldValue

            Case "FileAs"
                OutlookContactItem.FileAs = strFieldValue

            Case "FirstName"
                OutlookContactItem.FirstName = strFieldValue

            Case "FTPSite"
                OutlookContactItem.FTPSite = strFieldValue

            Case "FullName"
                OutlookContactItem.FullName = strFieldValue

            Case "Gender"
                ' IsNumeric guards the write, so text values are skipped and the current gender is
                ' kept. A numeric string such as "1" passes and is converted implicitly on
                ' assignment.
                If IsNumeric(strFieldValue) Then
                    OutlookContactItem.Gender = strFieldValue
                End If

            Case "GovernmentIDNumber"
                OutlookContactItem.GovernmentIDNumber = strFieldValue

            Case "Hobby"
                OutlookContactItem.Hobby = strFieldValue

            Case "Home2TelephoneNumber"
                OutlookContactItem.Home2TelephoneNumber = strFieldValue

            Case "HomeAddress"
                OutlookContactItem.HomeAddress = strFieldValue

            Case "HomeAddressCity"
                OutlookContactItem.HomeAddressCity = strFieldValue

            Case "HomeAddressCountry"
                OutlookContactItem.HomeAddressCountry = strFieldValue

            Case "HomeAddressPostalCode"
                OutlookContactItem.HomeAddressPostalCode = strFieldValue

            Case "HomeAddressPostOfficeBox"
                OutlookContactItem.HomeAddressPostOfficeBox = strFieldValue

            Case "HomeAddressState"
                OutlookContactItem.HomeAddressState = strFieldValue

            Case "HomeAddressStreet"
                OutlookContactItem.HomeAddressStreet = strFieldValue

            Case "HomeFaxNumber"
                OutlookContactItem.HomeFaxNumber = strFieldValue

            Case "HomeTelephoneNumber"
                OutlookContactItem.HomeTelephoneNumber = strFieldValue

            Case "Initials"
                OutlookContactItem.Initials = strFieldValue

            Case "InternetFreeBusyAddress"
                OutlookContactItem.InternetFreeBusyAddress = strFieldValue

            Case "ISDNNumber"
                OutlookContactItem.ISDNNumber = strFieldValue

            Case "IMAddress"
                OutlookContactItem.IMAddress = strFieldValue

            Case "JobTitle"
                OutlookContactItem.JobTitle = strFieldValue

            Case "Journal"
                OutlookContactItem.Journal = strFieldValue

            Case "Language"
                OutlookContactItem.Language = strFieldValue

            Case "LastName"
                OutlookContactItem.LastName = strFieldValue

            Case "MailingAddress"
                OutlookContactItem.MailingAddress = strFieldValue

            Case "MailingAddressCity"
                OutlookContactItem.MailingAddressCity = strFieldValue

            Case "MailingAddressCountry"
                OutlookContactItem.MailingAddressCountry = strFieldValue

            Case "MailingAddressPostalCode"
                OutlookContactItem.MailingAddressPostalCode = strFieldValue

            Case "MailingAddressPostOfficeBox"
                OutlookContactItem.MailingAddressPostOfficeBox = strFieldValue

            Case "MailingAddressState"
                OutlookContactItem.MailingAddressState = strFieldValue

            Case "MailingAddressStreet"
                OutlookContactItem.MailingAddressStreet = strFieldValue

            Case "ManagerName"
                OutlookContactItem.ManagerName = strFieldValue

            Case "MiddleName"
                OutlookContactItem.MiddleName = strFieldValue

            Case "Mileage"
                OutlookContactItem.Mileage = strFieldValue

            Case "MobileTelephoneNumber"
                OutlookContactItem.MobileTelephoneNumber = strFieldValue

            Case "NetMeetingAlias"
                OutlookContactItem.NetMeetingAlias = strFieldValue

            Case "NetMeetingServer"
                OutlookContactItem.NetMeetingServer = strFieldValue

            Case "NickName"
                OutlookContactItem.NickName = strFieldValue

            Case "OfficeLocation"
                OutlookContactItem.OfficeLocation = strFieldValue

            Case "OrganizationalIDNumber"
                OutlookContactItem.OrganizationalIDNumber = strFieldValue

            Case "OtherAddress"
                OutlookContactItem.OtherAddress = strFieldValue

            Case "OtherAddressCity"
                OutlookContactItem.OtherAddressCity = strFieldValue

            Case "OtherAddressCountry"
                OutlookContactItem.OtherAddressCountry = strFieldValue

            Case "OtherAddressPostalCode"
                OutlookContactItem.OtherAddressPostalCode = strFieldValue

            Case "OtherAddressPostOfficeBox"
                OutlookContactItem.OtherAddressPostOfficeBox = strFieldValue

            Case "OtherAddressState"
                OutlookContactItem.OtherAddressState = strFieldValue

            Case "OtherAddressStreet"
                OutlookContactItem.OtherAddressStreet = strFieldValue

            Case "OtherFaxNumber"
                OutlookContactItem.OtherFaxNumber = strFieldValue

            Case "OtherTelephoneNumber"
                OutlookContactItem.OtherTelephoneNumber = strFieldValue

            Case "PagerNumber"
                OutlookContactItem.PagerNumber = strFieldValue

            Case "PersonalHomePage"
                OutlookContactItem.PersonalHomePage = strFieldValue

            Case "PrimaryTelephoneNumber"
                OutlookContactItem.PrimaryTelephoneNumber = strFieldValue

            Case "Profession"
                OutlookContactItem.Profession = strFieldValue

            Case "RadioTelephoneNumber"
                OutlookContactItem.RadioTelephoneNumber = strFieldValue

            Case "ReferredBy"
                OutlookContactItem.ReferredBy = strFieldValue

            Case "Spouse"
                OutlookContactItem.Spouse = strFieldValue

            ' Subject, FileAs and FullName are each written independently. None is derived here
            ' from the name parts, so whatever the caller passes is stored as given.
            Case "Subject"
                OutlookContactItem.Subject = strFieldValue

            Case "Suffix"
                OutlookContactItem.Suffix = strFieldValue

            Case "TelexNumber"
                OutlookContactItem.TelexNumber = strFieldValue

            Case "Title"
                OutlookContactItem.Title = strFieldValue

            Case "TTYTDDTelephoneNumber"
                OutlookContactItem.TTYTDDTelephoneNumber = strFieldValue

            Case "User1"
                OutlookContactItem.User1 = strFieldValue

            Case "User2"
                OutlookContactItem.User2 = strFieldValue

            Case "User3"
                OutlookContactItem.User3 = strFieldValue

            Case "User4"
                OutlookContactItem.User4 = strFieldValue

            Case "WebPage"
                OutlookContactItem.WebPage = strFieldValue

            Case Else
                ' Passes a message naming the unmatched field to PCRM_Status_Handling_Module and
                ' then returns without touching the contact. A name that differs in spelling or
                ' spacing from every listed Case ends up here.
                Call PCRM_Status_Handling_Module("Field missing in map: " & strOutlookField)

        End Select
' Shared exit point: the normal path after End Select and the error path through L201 both finish
' here.
L200:
        Exit Sub
' Resume L200 clears the error and jumps to the exit, so the caller never sees an exception or
' learns which write failed. In the e-mail cases, a failure after the address write can leave the
' address set but the display name not updated.
L201:
        Resume L200
    End Sub

End Module
