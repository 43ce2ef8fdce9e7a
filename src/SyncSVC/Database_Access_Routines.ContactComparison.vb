Imports System.Data.OleDb
Imports Microsoft.Office.Interop
Imports System.Math
Imports Microsoft.VisualBasic
Imports TalviTec_62
Partial Module Database_Access_Routines


    ''' <summary> Checks if the Outlook contact and act contact are the same </summary>
    ''' <param name="OutlookContactRecord"> Outlook Contact Code  </param>
    ''' <param name="ACT_Contact_Record">  ACT Contact </param>
    Public Function Check_If_Contacts_Are_Equal(ByRef OutlookContactRecord As Object, _
                                                ByRef ACT_Contact_Record As Act.Framework.Contacts.Contact, _
                                                ByVal iUserIndex As Integer) As GlobalVariables.OutlookObjectComparison
        Dim iField As Integer
        Dim I As Integer = 0

        ' The result is built in the function's own return structure. A difference sets bolEqual
        ' False and a reason string that names the field, a short tag and the values.
        On Error GoTo L3
        ' From this point any runtime error, including a failed descriptor lookup or a late-bound
        ' Outlook member call, jumps to L3, so the caller gets a not-equal result instead of an
        ' exception. Code below that switches to On Error Resume Next must restore this handler
        ' before it goes on.
        On Error GoTo L3
        Dim strCompanyName As String
        ' strACT11 and strOut11 are scratch strings reused across branches, and their names do not
        ' always match their side. In the phone cases strACT11 holds the Outlook phone text and
        ' strOut11 holds the ACT suffix value. In ID/Status mode strACT11 holds the ACT category
        ' text.
        Dim strACT11 As String
        Dim strOut11 As String

        ' ContactFieldDescriptor is reassigned for each mapped field, for the suffix lookup inside
        ' the phone branches, and again for the category and privacy checks after the loop. Any
        ' reason built from ContactFieldDescriptor.Name therefore names whichever descriptor was
        ' assigned last.
        Dim ContactFieldDescriptor As Act.Framework.Contacts.ContactFieldDescriptor
        ' PhoneFieldDescriptor comes from the phone manager and is used only by field type 17 to
        ' read the ACT phone record. The regular contact descriptor still supplies the field name
        ' shown in the reason for those fields.
        Dim PhoneFieldDescriptor As Act.Framework.Phones.PhoneNumberFieldDescriptor
        Dim ACTPhoneNumberRecord As Act.Framework.Phones.PhoneNumber
        ' OutPhoneNumberRecord holds the parsed Outlook phone text and UserPhoneNumberRecord holds
        ' the parsed ACT phone record. Both use Phone_Number_Structure, so their country code,
        ' area code, number only, unformatted number, extension and formatted-with-area-code parts
        ' can be compared part by part.
        Dim OutPhoneNumberRecord As GlobalVariables.Phone_Number_Structure
        Dim UserPhoneNumberRecord As GlobalVariables.Phone_Number_Structure

        ' Date and number values are held as Object, so the <> comparisons and the date helpers
        ' below work on whatever type each side returns, and Visual Basic's late-bound runtime
        ' conversion decides how two differently typed values compare.
        Dim ACT11DateText As Object
        Dim OUT11DateText As Object
        Dim ACTNumberText As Object
        Dim OutNumberText As Object

        ' ContactFields is late-bound to the Outlook UserProperties collection. Its Find returns
        ' the named property or Nothing, and the user-defined branch depends on that Nothing to
        ' tell a missing property from an empty one.
        Dim ContactFields As Object

        ' The user properties collection is read once here and reused for every user-defined field
        ' in the loop.
        ContactFields = OutlookContactRecord.UserProperties

        Dim UserPropertyField As Object
        Dim ACTFieldValue As Object
        ' Only strCleanText of this result is used, after the whitespace is stripped near the end.
        Dim BodyText As GlobalVariables.Clean_Body_Text

        ' Fields are checked in the order of the configured mapping, and most mismatches leave at
        ' once. The reason therefore describes only the first differing field in that order.
        For iField = 0 To GlobalVariables.iNumber_Outlook_Fields - 1
            ' Per-field status messages are written only when the ACT-to-Outlook contact logging
            ' flag is set.
            If GlobalVariables.DB_Level.iDB_Contacts_ACT_To_Outlook Then
                ' The message is written before the descriptor is fetched. If the lookup then
                ' fails and control jumps to L3, the last logged field ID names the field that
                ' caused the failure.
                PCRM_Status_Handling_Module("Check if contacts are equal: Field: " & GlobalVariables.Outlook_Fields_To_Convert(iField).ACT_Field_ID)
            End If
            ' The ACT descriptor decides how each field is compared. User_Defined decides whether
            ' the Outlook value comes from a standard field or from a user property.
            ContactFieldDescriptor = GlobalVariables.ACTFM.Contacts.GetContactFieldDescriptor(GlobalVariables.Outlook_Fields_To_Convert(iField).ACT_Field_ID, True)
            ' The ACT descriptor is fetched for user-defined fields as well, because its
            ' ACTFieldType selects the comparison in both branches and its GetValue reads the ACT
            ' side in both.
            If Not GlobalVariables.Outlook_Fields_To_Convert(iField).User_Defined Then
                ' Field types are handled by their numeric codes: 1 and any unlisted code as
                ' case-insensitive text, 7, 8, 9 and 15 by a null-or-numeric rule, 10 to 13 as
                ' dates through CompareFullDate, 14 not at all and 17 as parsed phone numbers.
                ' Cases within one group differ only in the tags they write into the reason.
                Select Case ContactFieldDescriptor.ACTFieldType
                    Case 1
                        ' Within type 1, the ACT field ID decides whether the field is compared at
                        ' all.
                        Select Case GlobalVariables.Outlook_Fields_To_Convert(iField).ACT_Field_ID
                            ' The manager user name field is never compared for standard fields,
                            ' whatever the two sides hold.
                            Case "TBL_CONTACT.MANAGERUSERNAME"
                            Case Else
                                strACT11 = Check_For_Null_String(ContactFieldDescriptor.GetValue(ACT_Contact_Record))
                                ' Standard Outlook values are read by the mapped field name
                                ' through Get_Outlook_Standard_Field, the same reader used for the
                                ' body further down.
                                strOut11 = Outlook_Modules.Get_Outlook_Standard_Field(GlobalVariables.Outlook_Fields_To_Convert(iField).Outlook_Field_Name, OutlookContactRecord)
                                ' Standard text fields are compared case-insensitively, and a null
                                ' ACT value is turned into a string first, so null against ""
                                ' counts as equal.
                                If UCase(strACT11) <> UCase(strOut11) Then
                                    Check_If_Contacts_Are_Equal.bolEqual = False
                                    ' The reason is concatenated without separators. For example,
                                    ' field "Last Name" with ACT "Smith" and Outlook "Smyth" gives
                                    ' "Field:Last NameACT11:SmithOut11:Smyth". Callers get only
                                    ' this first difference.
                                    Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "ACT11:" & strACT11 & "Out11:" & strOut11
                                    ' Leaving here returns the result with bolEqual False. The
                                    ' remaining mapped fields, the categories, addresses, notes
                                    ' and privacy are not checked for this pair.
                                    Exit Function
                                End If
                        End Select
                    Case 7
                        ACTNumberText = ContactFieldDescriptor.GetValue(ACT_Contact_Record)
                        OutNumberText = Outlook_Modules.Get_Outlook_Standard_Field(GlobalVariables.Outlook_Fields_To_Convert(iField).Outlook_Field_Name, OutlookContactRecord)
                        ' A null ACT number is only a difference when the Outlook value is
                        ' numeric. A blank or non-numeric Outlook value counts as equal to null.
                        If ACTNumberText Is Nothing Then
                            ' For example, a null ACT value passes against an Outlook value of ""
                            ' or "n/a", but fails against "42" with a reason ending "NC:42".
                            If IsNumeric(OutNumberText) Then
                                Check_If_Contacts_Are_Equal.bolEqual = False
                                Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "NC:" & OutNumberText
                                Exit Function
                            End If
                        ElseIf ACTNumberText <> OutNumberText Then
                            Check_If_Contacts_Are_Equal.bolEqual = False
                            Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "NC:" & OutNumberText
                            Exit Function
                        End If
                    ' Type 8 uses the same null-or-numeric rule as type 7. The tag is C1 when ACT
                    ' is null and Outlook is numeric, and C2 when both are present and unequal, so
                    ' the tag alone tells which branch failed.
                    Case 8
                        ACTNumberText = ContactFieldDescriptor.GetValue(ACT_Contact_Record)
                        OutNumberText = Outlook_Modules.Get_Outlook_Standard_Field(GlobalVariables.Outlook_Fields_To_Convert(iField).Outlook_Field_Name, OutlookContactRecord)
                        If ACTNumberText Is Nothing Then
                            If IsNumeric(OutNumberText) Then
                                Check_If_Contacts_Are_Equal.bolEqual = False
                                Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "C1:" & OutNumberText
                                Exit Function
                            End If
                        ElseIf ACTNumberText <> OutNumberText Then
                            Check_If_Contacts_Are_Equal.bolEqual = False
                            Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "C2:" & OutNumberText
                            Exit Function
                        End If
                    ' Type 9 follows type 7 exactly and uses the tag DC in both branches.
                    Case 9
                        ACTNumberText = ContactFieldDescriptor.GetValue(ACT_Contact_Record)
                        OutNumberText = Outlook_Modules.Get_Outlook_Standard_Field(GlobalVariables.Outlook_Fields_To_Convert(iField).Outlook_Field_Name, OutlookContactRecord)
                        If ACTNumberText Is Nothing Then
                            If IsNumeric(OutNumberText) Then
                                Check_If_Contacts_Are_Equal.bolEqual = False
                                Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "DC:" & OutNumberText
                                Exit Function
                            End If
                        ElseIf ACTNumberText <> OutNumberText Then
                            Check_If_Contacts_Are_Equal.bolEqual = False
                            Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "DC:" & OutNumberText
                            Exit Function
                        End If
                    ' Both branches of type 10 end in CompareFullDate. The null branch only puts
                    ' the placeholder in first, so a null ACT date against a real Outlook date
                    ' fails with a D3 value that shows the placeholder formatted as text by the
                    ' runtime.
                    Case 10
                        ACT11DateText = ContactFieldDescriptor.GetValue(ACT_Contact_Record)
                        OUT11DateText = Outlook_Modules.Get_Outlook_Standard_Field(GlobalVariables.Outlook_Fields_To_Convert(iField).Outlook_Field_Name, OutlookContactRecord)
                        If ACT11DateText Is Nothing Then
                            ' An empty ACT date is replaced with 1 January 4501, the value
                            ' Outlook's object model reports for an unset date field, so an empty
                            ' ACT date and an empty Outlook date compare as equal instead of as a
                            ' difference.
                            ACT11DateText = DateSerial(4501, 1, 1)
                            If Not ConversionRoutine.CompareFullDate(ACT11DateText, OUT11DateText) Then
                                Check_If_Contacts_Are_Equal.bolEqual = False
                                Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "D3:" & ACT11DateText & ", D4: " & OUT11DateText
                                Exit Function
                            End If
                        ElseIf Not ConversionRoutine.CompareFullDate(ACT11DateText, OUT11DateText) Then
                            Check_If_Contacts_Are_Equal.bolEqual = False
                            Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "D3:" & ACT11DateText & ", D4: " & OUT11DateText
                            Exit Function
                        End If
                    ' Type 11 matches type 10, but its tags differ by branch: T5/T6 when ACT was
                    ' empty and T-5/T-6 when both held values. The reason therefore shows which
                    ' path failed.
                    Case 11
                        ACT11DateText = ContactFieldDescriptor.GetValue(ACT_Contact_Record)
                        OUT11DateText = Outlook_Modules.Get_Outlook_Standard_Field(GlobalVariables.Outlook_Fields_To_Convert(iField).Outlook_Field_Name, OutlookContactRecord)
                        If ACT11DateText Is Nothing Then
                            ACT11DateText = DateSerial(4501, 1, 1)
                            If Not ConversionRoutine.CompareFullDate(ACT11DateText, OUT11DateText) Then
                                Check_If_Contacts_Are_Equal.bolEqual = False
                                Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "T5:" & ACT11DateText & ", T6: " & OUT11DateText
                                Exit Function
                            End If
                        ElseIf Not ConversionRoutine.CompareFullDate(ACT11DateText, OUT11DateText) Then
                            Check_If_Contacts_Are_Equal.bolEqual = False
                            Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "T-5:" & ACT11DateText & ", T-6: " & OUT11DateText
                            Exit Function
                        End If
                    ' Type 12 matches type 10 and uses D5/D6 in both branches.
                    Case 12
                        ACT11DateText = ContactFieldDescriptor.GetValue(ACT_Contact_Record)
                        OUT11DateText = Outlook_Modules.Get_Outlook_Standard_Field(GlobalVariables.Outlook_Fields_To_Convert(iField).Outlook_Field_Name, OutlookContactRecord)
                        If ACT11DateText Is Nothing Then
                            ACT11DateText = DateSerial(4501, 1, 1)
                            If Not ConversionRoutine.CompareFullDate(ACT11DateText, OUT11DateText) Then
                                Check_If_Contacts_Are_Equal.bolEqual = False
                                Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "D5:" & ACT11DateText & ", D6: " & OUT11DateText
                                Exit Function
                            End If
                        ElseIf Not ConversionRoutine.CompareFullDate(ACT11DateText, OUT11DateText) Then
                            Check_If_Contacts_Are_Equal.bolEqual = False
                            Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "D5:" & ACT11DateText & ", D6: " & OUT11DateText
                            Exit Function
                        End If
                    ' Type 13 matches type 10 and uses D1/D2 in both branches.
                    Case 13
                        ACT11DateText = ContactFieldDescriptor.GetValue(ACT_Contact_Record)
                        OUT11DateText = Outlook_Modules.Get_Outlook_Standard_Field(GlobalVariables.Outlook_Fields_To_Convert(iField).Outlook_Field_Name, OutlookContactRecord)
                        If ACT11DateText Is Nothing Then
                            ACT11DateText = DateSerial(4501, 1, 1)
                            If Not ConversionRoutine.CompareFullDate(ACT11DateText, OUT11DateText) Then
                                Check_If_Contacts_Are_Equal.bolEqual = False
                                Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "D1:" & ACT11DateText & ", D2: " & OUT11DateText
                                Exit Function
                            End If
                        ElseIf Not ConversionRoutine.CompareFullDate(ACT11DateText, OUT11DateText) Then
                            Check_If_Contacts_Are_Equal.bolEqual = False
                            Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "D1:" & ACT11DateText & ", D2: " & OUT11DateText
                            Exit Function
                        End If
                    ' Field type 14 has no comparison, so such fields never make two contacts
                    ' differ.
                    Case 14
                    ' Type 15 follows the null-or-numeric rule, but its reason lists both values
                    ' as N1 and N2. In the null branch N1 comes out empty because ACTNumberText is
                    ' Nothing.
                    Case 15
                        ACTNumberText = ContactFieldDescriptor.GetValue(ACT_Contact_Record)
                        OutNumberText = Outlook_Modules.Get_Outlook_Standard_Field(GlobalVariables.Outlook_Fields_To_Convert(iField).Outlook_Field_Name, OutlookContactRecord)
                        If ACTNumberText Is Nothing Then
                            If IsNumeric(OutNumberText) Then
                                Check_If_Contacts_Are_Equal.bolEqual = False
                                Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "N1:" & ACTNumberText & ", N2: " & OutNumberText
                                Exit Function
                            End If
                        ElseIf ACTNumberText <> Outlook_Modules.Get_Outlook_Standard_Field(GlobalVariables.Outlook_Fields_To_Convert(iField).Outlook_Field_Name, OutlookContactRecord) Then
                            Check_If_Contacts_Are_Equal.bolEqual = False
                            Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "N1:" & ACTNumberText & ", N2: " & OutNumberText
                            Exit Function
                        End If
                    ' The ACT phone record is read through the phone manager and the Outlook phone
                    ' text through the standard field reader. Both are then parsed into parts, so
                    ' formatting differences alone do not decide the result.
                    Case 17
                        strCompanyName = "4016-8004"
                        PhoneFieldDescriptor = GlobalVariables.ACTFM.PhoneManager.GetPhoneNumberFieldDescriptor(GlobalVariables.Outlook_Fields_To_Convert(iField).ACT_Field_ID)
                        ' GetValue gives either a PhoneNumber record or Nothing when the contact
                        ' has no number in this field.
                        ACTPhoneNumberRecord = PhoneFieldDescriptor.GetValue(ACT_Contact_Record)
                        strACT11 = Outlook_Modules.Get_Outlook_Standard_Field(GlobalVariables.Outlook_Fields_To_Convert(iField).Outlook_Field_Name, OutlookContactRecord)
                        ' A missing ACT phone record matches only an empty Outlook phone string.
                        ' Any Outlook text at all counts as a difference.
                        If ACTPhoneNumberRecord Is Nothing Then
                            ' Len of a Nothing string is 0, so an Outlook value of Nothing is
                            ' treated as empty here too.
                            If Len(strACT11) = 0 Then
                                ' Continue For moves to the next mapped field and treats this
                                ' phone pair as equal without parsing either side.
                                Continue For
                            End If
                            Check_If_Contacts_Are_Equal.bolEqual = False
                            Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "PH1:" & strACT11
                            Exit Function
                        End If
                        UserPhoneNumberRecord = ConversionRoutine.Parse_ACT_Phone_Number(ACTPhoneNumberRecord)
                        ' The Outlook text is parsed with the ACT number's area code as the third
                        ' argument, so both sides are split into country code, area code, number
                        ' and extension before they are compared.
                        OutPhoneNumberRecord = ConversionRoutine.Parse_Phone_Number(strACT11, True, UserPhoneNumberRecord.strPhoneNumberAreaCode)
                        If UserPhoneNumberRecord.strCountryCode <> OutPhoneNumberRecord.strCountryCode Then
                            ' A country code mismatch only counts here when both sides produced a
                            ' formatted number with area code, so a number that parsed to nothing
                            ' on one side does not fail on country code alone.
                            If Len(UserPhoneNumberRecord.strPhoneNumberFormattedWithAreacode) <> 0 And Len(OutPhoneNumberRecord.strPhoneNumberFormattedWithAreacode) <> 0 Then
                                Check_If_Contacts_Are_Equal.bolEqual = False
                                Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "PH1CC:" & strACT11
                                Exit Function
                            End If
                        End If
                        ' A pair whose unformatted number, area code and extension all agree is
                        ' accepted at once, before the stricter per-part checks below, which would
                        ' otherwise compare parts such as the country code again.
                        If UserPhoneNumberRecord.strPhoneNumber_Unformatted = OutPhoneNumberRecord.strPhoneNumber_Unformatted Then
                            If UserPhoneNumberRecord.strPhoneNumberAreaCode = OutPhoneNumberRecord.strPhoneNumberAreaCode And UserPhoneNumberRecord.strExtension = OutPhoneNumberRecord.strExtension Then
                                Continue For
                            End If
                        End If
                        ' bolMergePhoneNumbers chooses the stricter path, which also compares the
                        ' parsed Outlook extension with a separate ACT suffix field. Otherwise
                        ' only country code, area code and number only are compared.
                        If GlobalVariables.Current_Database_Settings.bolMergePhoneNumbers Then
                            ' strOut11 is cleared so that a value left by an earlier field in the
                            ' loop cannot be taken as this field's ACT suffix.
                            strOut11 = ""
                            ' This country check runs even when one side's formatted number is
                            ' empty, a case the earlier country check let through. Only the
                            ' shortcut above, with matching unformatted number, area code and
                            ' extension, gets a pair past a country mismatch.
                            If UserPhoneNumberRecord.strCountryCode <> OutPhoneNumberRecord.strCountryCode Then
                                Check_If_Contacts_Are_Equal.bolEqual = False
                                Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "PH3-1:" & OutPhoneNumberRecord.strCountryCode & ", PH4-2: " & UserPhoneNumberRecord.strCountryCode
                                Exit Function
                            End If
                            ' Area codes are compared as plain strings, so "20" and "020" differ
                            ' unless the leading-zero setting below accepts them.
                            If UserPhoneNumberRecord.strPhoneNumberAreaCode <> OutPhoneNumberRecord.strPhoneNumberAreaCode Then
                                If GlobalVariables.Current_Database_Settings.bolRemoveAreaCodeLeadingZeroes Then
                                    ' With leading-zero removal on, an ACT area code counts as
                                    ' matching when it is the Outlook one with exactly one "0" in
                                    ' front. For example, ACT "020" matches Outlook "20", but ACT
                                    ' "0020" against Outlook "20" is still a difference.
                                    If UserPhoneNumberRecord.strPhoneNumberAreaCode <> "0" & OutPhoneNumberRecord.strPhoneNumberAreaCode Then
                                        Check_If_Contacts_Are_Equal.bolEqual = False
                                        Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "PH3-3:" & OutPhoneNumberRecord.strPhoneNumberAreaCode & ", PH4-4: " & UserPhoneNumberRecord.strPhoneNumberAreaCode
                                        Exit Function
                                    End If
                                Else
                                    Check_If_Contacts_Are_Equal.bolEqual = False
                                    ' With leading-zero removal off, any difference in area-code
                                    ' text fails, with the Outlook value tagged PH3-30 and the ACT
                                    ' value tagged PH4-40.
                                    Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "PH3-30:" & OutPhoneNumberRecord.strPhoneNumberAreaCode & ", PH4-40: " & UserPhoneNumberRecord.strPhoneNumberAreaCode
                                    Exit Function
                                End If
                            End If
                            ' The bare number is compared as exact text after parsing. Each side's
                            ' area code and country code have already been split off.
                            If UserPhoneNumberRecord.strPhoneNumberOnly <> OutPhoneNumberRecord.strPhoneNumberOnly Then
                                Check_If_Contacts_Are_Equal.bolEqual = False
                                Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "PH3-5:" & OutPhoneNumberRecord.strPhoneNumberOnly & ", PH4-6: " & UserPhoneNumberRecord.strPhoneNumberOnly
                                Exit Function
                            End If
                            ' With merged phone numbers, the ACT extension lives in a separate
                            ' field whose ID is the phone field ID with "_PHONE" replaced by
                            ' "_SUFFIX". If the ID has no "_PHONE", strOut11 stays "" and the
                            ' Outlook extension must be empty to match.
                            If InStr(GlobalVariables.Outlook_Fields_To_Convert(iField).ACT_Field_ID, "_PHONE") > 0 Then
                                ' Resume Next is used only around the suffix lookup, so a missing
                                ' suffix field gives an empty extension instead of jumping to L3
                                ' and marking the whole pair different.
                                On Error Resume Next
                                ' This lookup replaces ContactFieldDescriptor, so from here the
                                ' difference reason names the suffix field rather than the phone
                                ' field. A suffix field that does not exist is read as an empty
                                ' extension.
                                ContactFieldDescriptor = GlobalVariables.ACTFM.Contacts.GetContactFieldDescriptor(Replace(GlobalVariables.Outlook_Fields_To_Convert(iField).ACT_Field_ID, "_PHONE", "_SUFFIX"), True)
                                ' A non-zero Err.Number means the suffix descriptor lookup failed.
                                ' Err.Clear resets it so a later check of Err does not see this
                                ' failure.
                                If Err.Number <> 0 Then
                                    Err.Clear()
                                    strOut11 = ""
                                Else
                                    ' If GetValue itself fails while Resume Next is active, the
                                    ' assignment is skipped and strOut11 keeps the "" set above.
                                    strOut11 = ContactFieldDescriptor.GetValue(ACT_Contact_Record)
                                End If
                                ' GoTo L3 must be restored here. If Resume Next stayed active,
                                ' later errors in this or other fields would be skipped and the
                                ' function could go on to return True.
                                On Error GoTo L3
                            End If
                            ' The ACT suffix goes through Clean_Up_Phone_Number before it is
                            ' compared, so it is measured against the parsed Outlook extension in
                            ' the same cleaned form.
                            If OutPhoneNumberRecord.strExtension <> ConversionRoutine.Clean_Up_Phone_Number(strOut11) Then
                                ' The reason shows the raw ACT suffix, not the cleaned value that
                                ' was compared, so the two values in the reason can differ from
                                ' what the comparison saw.
                                Check_If_Contacts_Are_Equal.bolEqual = False
                                Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "PH5:" & OutPhoneNumberRecord.strExtension & ", PH6: " & strOut11
                                Exit Function
                            End If
                        Else
                            ' Without merged phone numbers, only country code, area code and the
                            ' bare number are compared. The extension is not part of this
                            ' comparison.
                            If UserPhoneNumberRecord.strCountryCode <> OutPhoneNumberRecord.strCountryCode Then
                                ' The reason tags the Outlook value as PH3-10 and the ACT value as
                                ' PH4-11. As in the merge branch, this check fails even when one
                                ' side's formatted number is empty.
                                Check_If_Contacts_Are_Equal.bolEqual = False
                                Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "PH3-10:" & OutPhoneNumberRecord.strCountryCode & ", PH4-11: " & UserPhoneNumberRecord.strCountryCode
                                Exit Function
                            End If
                            If UserPhoneNumberRecord.strPhoneNumberAreaCode <> OutPhoneNumberRecord.strPhoneNumberAreaCode Then
                                If GlobalVariables.Current_Database_Settings.bolRemoveAreaCodeLeadingZeroes Then
                                    ' Same one-leading-zero rule as in the merge branch: ACT "020"
                                    ' matches Outlook "20".
                                    If UserPhoneNumberRecord.strPhoneNumberAreaCode <> "0" & OutPhoneNumberRecord.strPhoneNumberAreaCode Then
                                        Check_If_Contacts_Are_Equal.bolEqual = False
                                        Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "PH3-12:" & OutPhoneNumberRecord.strPhoneNumberAreaCode & ", PH4-13: " & UserPhoneNumberRecord.strPhoneNumberAreaCode
                                        Exit Function
                                    End If
                                Else
                                    ' With leading-zero removal off, ACT "020" against Outlook
                                    ' "20" fails here with the tags PH3-31 and PH4-41.
                                    Check_If_Contacts_Are_Equal.bolEqual = False
                                    Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "PH3-31:" & OutPhoneNumberRecord.strPhoneNumberAreaCode & ", PH4-41: " & UserPhoneNumberRecord.strPhoneNumberAreaCode
                                    Exit Function
                                End If
                            End If
                            If UserPhoneNumberRecord.strPhoneNumberOnly <> OutPhoneNumberRecord.strPhoneNumberOnly Then
                                Check_If_Contacts_Are_Equal.bolEqual = False
                                Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "PH3-14:" & OutPhoneNumberRecord.strPhoneNumberOnly & ", PH4-15: " & UserPhoneNumberRecord.strPhoneNumberOnly
                                Exit Function
                            End If
                        End If
                    ' Any type code not listed above is compared as text in the standard branch.
                    ' Unlike type 1, the ACT value does not go through Check_For_Null_String, but
                    ' Visual Basic string comparison treats Nothing as "", so null still matches
                    ' an empty Outlook value. The manager user name exclusion does not apply here.
                    Case Else
                        strACT11 = ContactFieldDescriptor.GetValue(ACT_Contact_Record)
                        strOut11 = Outlook_Modules.Get_Outlook_Standard_Field(GlobalVariables.Outlook_Fields_To_Convert(iField).Outlook_Field_Name, OutlookContactRecord)
                        If UCase(strACT11) <> UCase(strOut11) Then
                            Check_If_Contacts_Are_Equal.bolEqual = False
                            ' This reason puts the Outlook value (S3) before the ACT value (S3-1),
                            ' the opposite order from the type 1 reason.
                            Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & " S3:" & strOut11 & ", S3-1: " & strACT11
                            Exit Function
                        End If
                End Select
            Else
                ' User-defined fields are looked up by name in the contact's UserProperties
                ' collection instead of being read as standard Outlook fields.
                UserPropertyField = ContactFields.Find(GlobalVariables.Outlook_Fields_To_Convert(iField).Outlook_Field_Name)
                ' The ACT value is read once, before the type switch, and every user-defined case
                ' below compares this stored value.
                ACTFieldValue = ContactFieldDescriptor.GetValue(ACT_Contact_Record)
                ' For example, a property missing in Outlook with an empty ACT field is skipped,
                ' while a property missing in Outlook with ACT "abc" fails just below.
                If UserPropertyField Is Nothing And ACTFieldValue Is Nothing Then
                    Continue For
                End If
                ' For user-defined fields, a property that is missing in Outlook while the ACT
                ' side has a value is a difference. When both are missing, the field is skipped
                ' above. From here on UserPropertyField is set.
                If UserPropertyField Is Nothing Then
                    Check_If_Contacts_Are_Equal.bolEqual = False
                    ' No space comes before "is Nothing", so a property named Region gives "User
                    ' Property Field:Regionis Nothing.".
                    Check_If_Contacts_Are_Equal.strDifferenceReason = "User Property Field:" & GlobalVariables.Outlook_Fields_To_Convert(iField).Outlook_Field_Name & "is Nothing."
                    Exit Function
                End If
                ' User-defined fields use the same type codes as the standard branch with
                ' different rules. Text is compared with letter case, dates only when IsDate
                ' accepts the property, and phones by unformatted number. Type 14 has no case
                ' here, so it falls to Case Else and is compared as text.
                Select Case ContactFieldDescriptor.ACTFieldType
                    ' A null ACT text value against a property value of "" counts as equal.
                    ' Against "x" it fails with U9.
                    Case 1
                        If ACTFieldValue Is Nothing Then
                            If UserPropertyField IsNot Nothing Then
                                If Len(UserPropertyField.Value) > 0 Then
                                    Check_If_Contacts_Are_Equal.bolEqual = False
                                    Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "U9:" & UserPropertyField.Value
                                    Exit Function
                                End If
                            End If
                        Else
                            If UserPropertyField Is Nothing And Len(ACTFieldValue) > 0 Then
                                Check_If_Contacts_Are_Equal.bolEqual = False
                                Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "U10:" & UserPropertyField.Value
                                Exit Function
                            End If
                            ' Unlike standard text fields, user-defined text is compared without
                            ' UCase, so a change in letter case alone counts as a difference here.
                            If ACTFieldValue <> UserPropertyField.Value Then
                                Check_If_Contacts_Are_Equal.bolEqual = False
                                Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "U11:" & UserPropertyField.Value
                                Exit Function
                            End If
                        End If
                    ' Same null-or-numeric rule as the standard branch. With ACT null, a property
                    ' of "12" fails with U28, while "" or "abc" passes.
                    Case 7
                        If ACTFieldValue Is Nothing Then
                            If UserPropertyField IsNot Nothing Then
                                If IsNumeric(UserPropertyField.Value) Then
                                    Check_If_Contacts_Are_Equal.bolEqual = False
                                    Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "U28:" & UserPropertyField.Value
                                    Exit Function
                                End If
                            End If
                        Else
                            If UserPropertyField Is Nothing Then
                                Check_If_Contacts_Are_Equal.bolEqual = False
                                Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "U29:" & UserPropertyField.Value
                                Exit Function
                            End If
                            ' Both sides go through the runtime's object comparison, so a numeric
                            ' ACT 12 against property text "12" compares as numbers and matches.
                            If ACTFieldValue <> UserPropertyField.Value Then
                                Check_If_Contacts_Are_Equal.bolEqual = False
                                Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "U30:" & UserPropertyField.Value
                                Exit Function
                            End If
                        End If
                    ' Type 8 repeats type 7 with the tags U12 and U14.
                    Case 8
                        If ACTFieldValue Is Nothing Then
                            If UserPropertyField IsNot Nothing Then
                                If IsNumeric(UserPropertyField.Value) Then
                                    Check_If_Contacts_Are_Equal.bolEqual = False
                                    Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "U12:" & UserPropertyField.Value
                                    Exit Function
                                End If
                            End If
                        Else
                            If UserPropertyField Is Nothing Then
                                Check_If_Contacts_Are_Equal.bolEqual = False
                                Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "U13:" & UserPropertyField.Value
                                Exit Function
                            End If
                            If ACTFieldValue <> UserPropertyField.Value Then
                                Check_If_Contacts_Are_Equal.bolEqual = False
                                Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "U14:" & UserPropertyField.Value
                                Exit Function
                            End If
                        End If
                    ' Type 9 repeats type 7 with the tags U25 and U27.
                    Case 9
                        If ACTFieldValue Is Nothing Then
                            If UserPropertyField IsNot Nothing Then
                                If IsNumeric(UserPropertyField.Value) Then
                                    Check_If_Contacts_Are_Equal.bolEqual = False
                                    Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "U25:" & UserPropertyField.Value
                                    Exit Function
                                End If
                            End If
                        Else
                            If UserPropertyField Is Nothing Then
                                Check_If_Contacts_Are_Equal.bolEqual = False
                                Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "U26:" & UserPropertyField.Value
                                Exit Function
                            End If
                            If ACTFieldValue <> UserPropertyField.Value Then
                                Check_If_Contacts_Are_Equal.bolEqual = False
                                Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "U27:" & UserPropertyField.Value
                                Exit Function
                            End If
                        End If
                    ' With ACT null, the placeholder is compared by CompareDateOnly, while the
                    ' non-null path here and every standard date field use CompareFullDate. A
                    ' property value that IsDate rejects passes when ACT is null.
                    Case 10
                        If ACTFieldValue Is Nothing Then
                            If UserPropertyField IsNot Nothing Then
                                If IsDate(UserPropertyField.Value) Then
                                    ' ACT11DateText is reused here only to carry the placeholder
                                    ' into the comparison and the reason.
                                    ACT11DateText = DateSerial(4501, 1, 1)
                                    If Not ConversionRoutine.CompareDateOnly(ACT11DateText, UserPropertyField.Value) Then
                                        Check_If_Contacts_Are_Equal.bolEqual = False
                                        Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "U15:" & ACT11DateText & ", U16: " & UserPropertyField.Value
                                        Exit Function
                                    End If
                                End If
                            End If
                        Else
                            If UserPropertyField Is Nothing Then
                                Check_If_Contacts_Are_Equal.bolEqual = False
                                Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "U17:" & ACTFieldValue.ToString()
                                Exit Function
                            End If
                            ' The user-property value is only compared when IsDate accepts it.
                            ' Text in the property that is not a date is never reported as a
                            ' difference.
                            If IsDate(UserPropertyField.Value) Then
                                If Not ConversionRoutine.CompareFullDate(ACTFieldValue, UserPropertyField.Value) Then
                                    Check_If_Contacts_Are_Equal.bolEqual = False
                                    ' This reason formats the ACT value with ToString, while types
                                    ' 11 to 13 concatenate ACTFieldValue directly.
                                    Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "U18:" & ACTFieldValue.ToString() & ", U19: " & UserPropertyField.Value
                                    Exit Function
                                End If
                            End If
                        End If
                    ' Type 11 repeats type 10, tagging U37/U36 in the null path, U38 for a missing
                    ' property and U40/U39 when the dates differ.
                    Case 11
                        If ACTFieldValue Is Nothing Then
                            If UserPropertyField IsNot Nothing Then
                                If IsDate(UserPropertyField.Value) Then
                                    ACT11DateText = DateSerial(4501, 1, 1)
                                    If Not ConversionRoutine.CompareDateOnly(ACT11DateText, UserPropertyField.Value) Then
                                        Check_If_Contacts_Are_Equal.bolEqual = False
                                        Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "U37:" & ACT11DateText & ", U36: " & UserPropertyField.Value
                                        Exit Function
                                    End If
                                End If
                            End If
                        Else
                            If UserPropertyField Is Nothing Then
                                Check_If_Contacts_Are_Equal.bolEqual = False
                                Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "U38:" & ACTFieldValue.ToString()
                                Exit Function
                            End If
                            If IsDate(UserPropertyField.Value) Then
                                If Not ConversionRoutine.CompareFullDate(ACTFieldValue, UserPropertyField.Value) Then
                                    Check_If_Contacts_Are_Equal.bolEqual = False
                                    Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "U40:" & ACTFieldValue & ", U39: " & UserPropertyField.Value
                                    Exit Function
                                End If
                            End If
                        End If
                    ' Type 12 repeats type 10 with the tags U20/U21, U22 and U23/U24.
                    Case 12
                        If ACTFieldValue Is Nothing Then
                            If UserPropertyField IsNot Nothing Then
                                If IsDate(UserPropertyField.Value) Then
                                    ACT11DateText = DateSerial(4501, 1, 1)
                                    If Not ConversionRoutine.CompareDateOnly(ACT11DateText, UserPropertyField.Value) Then
                                        Check_If_Contacts_Are_Equal.bolEqual = False
                                        Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "U20:" & ACT11DateText & ", U21: " & UserPropertyField.Value
                                        Exit Function
                                    End If
                                End If
                            End If
                        Else
                            If UserPropertyField Is Nothing Then
                                Check_If_Contacts_Are_Equal.bolEqual = False
                                Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "U22:" & ACTFieldValue.ToString()
                                Exit Function
                            End If
                            If IsDate(UserPropertyField.Value) Then
                                If Not ConversionRoutine.CompareFullDate(ACTFieldValue, UserPropertyField.Value) Then
                                    Check_If_Contacts_Are_Equal.bolEqual = False
                                    Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "U23:" & ACTFieldValue & ", U24: " & UserPropertyField.Value
                                    Exit Function
                                End If
                            End If
                        End If
                    ' Type 13 repeats type 10 with the tags U1/U2, U3 and U4/U5.
                    Case 13
                        If ACTFieldValue Is Nothing Then
                            If UserPropertyField IsNot Nothing Then
                                If IsDate(UserPropertyField.Value) Then
                                    ACT11DateText = DateSerial(4501, 1, 1)
                                    If Not ConversionRoutine.CompareDateOnly(ACT11DateText, UserPropertyField.Value) Then
                                        Check_If_Contacts_Are_Equal.bolEqual = False
                                        Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "U1:" & ACT11DateText & ", U2: " & UserPropertyField.Value
                                        Exit Function
                                    End If
                                End If
                            End If
                        Else
                            If UserPropertyField Is Nothing Then
                                Check_If_Contacts_Are_Equal.bolEqual = False
                                Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "U3:" & ACTFieldValue.ToString()
                                Exit Function
                            End If
                            If IsDate(UserPropertyField.Value) Then
                                If Not ConversionRoutine.CompareFullDate(ACTFieldValue, UserPropertyField.Value) Then
                                    Check_If_Contacts_Are_Equal.bolEqual = False
                                    Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "U4:" & ACTFieldValue & ", U5: " & UserPropertyField.Value
                                    Exit Function
                                End If
                            End If
                        End If
                    ' Type 15 follows the null-or-numeric rule, with U6 when ACT is null and the
                    ' property numeric, and U8 when both hold unequal values.
                    Case 15
                        If ACTFieldValue Is Nothing Then
                            If UserPropertyField IsNot Nothing Then
                                If IsNumeric(UserPropertyField.Value) Then
                                    Check_If_Contacts_Are_Equal.bolEqual = False
                                    Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "U6:" & UserPropertyField.Value
                                    Exit Function
                                End If
                            End If
                        Else
                            If UserPropertyField Is Nothing Then
                                Check_If_Contacts_Are_Equal.bolEqual = False
                                Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "U7:" & UserPropertyField.Value
                                Exit Function
                            End If
                            If ACTFieldValue <> UserPropertyField.Value Then
                                Check_If_Contacts_Are_Equal.bolEqual = False
                                Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "U8:" & UserPropertyField.Value
                                Exit Function
                            End If
                        End If
                    ' For user-defined phones, the Outlook text comes from the user property
                    ' rather than a standard field. The ACT side still comes through the phone
                    ' manager.
                    Case 17
                        strCompanyName = "4016-8004"
                        PhoneFieldDescriptor = GlobalVariables.ACTFM.PhoneManager.GetPhoneNumberFieldDescriptor(GlobalVariables.Outlook_Fields_To_Convert(iField).ACT_Field_ID)
                        ACTPhoneNumberRecord = PhoneFieldDescriptor.GetValue(ACT_Contact_Record)
                        ' A missing user property, or one whose value is Nothing, is treated as an
                        ' empty phone string so that Len and the parser get a String.
                        If UserPropertyField Is Nothing Then
                            strACT11 = ""
                        Else
                            ' Assigning the property value to a String lets the runtime convert a
                            ' non-string value. Nothing stays Nothing, which is why it is checked
                            ' next.
                            strACT11 = UserPropertyField.Value
                            If strACT11 Is Nothing Then
                                strACT11 = ""
                            End If
                        End If
                        ' A missing ACT phone record passes only against an empty property string.
                        ' Any text fails with U31.
                        If ACTPhoneNumberRecord Is Nothing Then
                            If Len(strACT11) = 0 Then
                                Continue For
                            End If
                            Check_If_Contacts_Are_Equal.bolEqual = False
                            Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "U31:" & strACT11
                            Exit Function
                        End If
                        UserPhoneNumberRecord = ConversionRoutine.Parse_ACT_Phone_Number(ACTPhoneNumberRecord)
                        OutPhoneNumberRecord = ConversionRoutine.Parse_Phone_Number(strACT11, True, UserPhoneNumberRecord.strPhoneNumberAreaCode)
                        ' User-defined phone fields compare only the unformatted number and, when
                        ' merging, the extension. Country code and area code are not checked on
                        ' their own here.
                        If GlobalVariables.Current_Database_Settings.bolMergePhoneNumbers Then
                            ' strOut11 is cleared for the same reason as in the standard phone
                            ' branch: a value from an earlier field must not act as this field's
                            ' suffix.
                            strOut11 = ""
                            ' In merge mode this unformatted-number match is the only number check
                            ' for user-defined phones. Country and area code are not tested on
                            ' their own.
                            If OutPhoneNumberRecord.strPhoneNumber_Unformatted <> UserPhoneNumberRecord.strPhoneNumber_Unformatted Then
                                Check_If_Contacts_Are_Equal.bolEqual = False
                                Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "U32:" & OutPhoneNumberRecord.strPhoneNumber_Unformatted
                                Exit Function
                            End If
                            If InStr(GlobalVariables.Outlook_Fields_To_Convert(iField).ACT_Field_ID, "_PHONE") > 0 Then
                                ' As in the standard branch, Resume Next turns a missing suffix
                                ' field into an empty extension instead of sending control to L3.
                                On Error Resume Next
                                ContactFieldDescriptor = GlobalVariables.ACTFM.Contacts.GetContactFieldDescriptor(Replace(GlobalVariables.Outlook_Fields_To_Convert(iField).ACT_Field_ID, "_PHONE", "_SUFFIX"), True)
                                If Err.Number <> 0 Then
                                    Err.Clear()
                                    strOut11 = ""
                                Else
                                    strOut11 = ContactFieldDescriptor.GetValue(ACT_Contact_Record)
                                End If
                                ' GoTo L3 is restored so that later errors again end the
                                ' comparison as not equal.
                                On Error GoTo L3
                            End If
                            ' The ACT suffix is compared raw here, without Clean_Up_Phone_Number,
                            ' unlike in the standard phone field branch.
                            If OutPhoneNumberRecord.strExtension <> strOut11 Then
                                Check_If_Contacts_Are_Equal.bolEqual = False
                                Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "U33:" & OutPhoneNumberRecord.strExtension
                                Exit Function
                            End If
                        ElseIf OutPhoneNumberRecord.strPhoneNumber_Unformatted <> UserPhoneNumberRecord.strPhoneNumber_Unformatted Then
                            Check_If_Contacts_Are_Equal.bolEqual = False
                            Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "U34:" & OutPhoneNumberRecord.strPhoneNumber_Unformatted
                            Exit Function
                        End If
                    ' Case Else here also covers type 14, which the standard branch skips. A null
                    ' ACT value fails only against a non-empty property (U41). Otherwise the
                    ' values must match exactly (U43).
                    Case Else
                        If ACTFieldValue Is Nothing Then
                            If UserPropertyField IsNot Nothing Then
                                If Len(UserPropertyField.Value) > 0 Then
                                    Check_If_Contacts_Are_Equal.bolEqual = False
                                    Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "U41:" & UserPropertyField.Value
                                    Exit Function
                                End If
                            End If
                        Else
                            If UserPropertyField Is Nothing And Len(ACTFieldValue) > 0 Then
                                Check_If_Contacts_Are_Equal.bolEqual = False
                                Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "U42:" & UserPropertyField.Value
                                Exit Function
                            End If
                            ' This object comparison keeps letter case, so "Smith" and "SMITH"
                            ' differ for user-defined fields.
                            If ACTFieldValue <> UserPropertyField.Value Then
                                Check_If_Contacts_Are_Equal.bolEqual = False
                                Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ContactFieldDescriptor.Name & "U43:" & UserPropertyField.Value
                                Exit Function
                            End If
                        End If
                End Select
            End If
        Next

        ' Setting 0 skips the category check. Setting 1 compares ACT groups with Outlook
        ' categories. Setting 2 compares the ACT ID/Status field with Outlook categories.
        Select Case GlobalVariables.Current_Database_Settings.iConvertGroupsToCategories
            ' With setting 0, categories are not checked. Any value other than 0, 1 or 2 also
            ' skips the check, because the Select has no Case Else.
            Case 0
            Case 1
                ' iUserIndex is used only by the two category helpers. The groups helper gets the
                ' whole ACT record and the raw Outlook Categories string, and its result alone
                ' decides this check.
                If Not Check_If_Categories_Are_The_Same_As_Groups(ACT_Contact_Record, OutlookContactRecord.Categories, iUserIndex) Then
                    Check_If_Contacts_Are_Equal.bolEqual = False
                    Check_If_Contacts_Are_Equal.strDifferenceReason = "Field: Groups and Categories are different. U49"
                    Exit Function
                End If
            Case 2
                ' In ID/Status mode, the ACT side is the category field, with null turned into a
                ' string before comparing.
                ContactFieldDescriptor = GlobalVariables.ACTFM.Contacts.GetContactFieldDescriptor("TBL_CONTACT.CATEGORY", True)
                ' For example, ACT "Customer" against Outlook "Customer" matches at once, and only
                ' unequal strings reach the helper below.
                strACT11 = Check_For_Null_String(ContactFieldDescriptor.GetValue(ACT_Contact_Record))
                ' An exact string match is accepted without calling the helper. Only unequal
                ' strings go to the per-category comparison.
                If strACT11 <> OutlookContactRecord.Categories Then
                    ' The helper's result alone decides whether two unequal strings still count as
                    ' the same categories.
                    If Not Check_If_Categories_Are_The_Same_As_IDStatus(strACT11, OutlookContactRecord.Categories, iUserIndex) Then
                        Check_If_Contacts_Are_Equal.bolEqual = False
                        ' The reason includes both full strings, so a caller can see the ACT value
                        ' and the Outlook categories side by side.
                        Check_If_Contacts_Are_Equal.strDifferenceReason = "Field U49: ID/Status:" & strACT11 & ", Categories: " & OutlookContactRecord.Categories
                        Exit Function
                    End If
                End If
        End Select

        ' When photo sync is enabled, the function always ends here with bolEqual False, so the
        ' address, notes and privacy checks below never run.
        If GlobalVariables.Current_Database_Settings.bolEnablePhoto Then
            Check_If_Contacts_Are_Equal.bolEqual = False
            Check_If_Contacts_Are_Equal.strDifferenceReason = "Field Photo: Return True by Default"
            Exit Function
        End If

        ' Each Outlook address block is checked against the ACT address set named in the database
        ' settings. Business, home and other are checked in that order, and the first mismatch
        ' ends the check.
        If Not check_if_address_is_the_same(OutlookContactRecord.BusinessAddressStreet, OutlookContactRecord.BusinessAddressCity, OutlookContactRecord.BusinessAddressState, OutlookContactRecord.BusinessAddressPostalCode, OutlookContactRecord.BusinessAddressCountry, GlobalVariables.Current_Database_Settings.strBusinessAddress, ACT_Contact_Record) Then
            ' Each address check receives the five Outlook address parts and the name of the ACT
            ' address set taken from the settings. The reason appends only the Outlook street.
            Check_If_Contacts_Are_Equal.bolEqual = False
            Check_If_Contacts_Are_Equal.strDifferenceReason = "Field U50: Business Address is different." & OutlookContactRecord.BusinessAddressStreet
            Exit Function
        End If
        ' Home uses strHomeAddress, and because of the order a home difference is reported only
        ' when the business address matched.
        If Not check_if_address_is_the_same(OutlookContactRecord.HomeAddressStreet, OutlookContactRecord.HomeAddressCity, OutlookContactRecord.HomeAddressState, OutlookContactRecord.HomeAddressPostalCode, OutlookContactRecord.HomeAddressCountry, GlobalVariables.Current_Database_Settings.strHomeAddress, ACT_Contact_Record) Then
            Check_If_Contacts_Are_Equal.bolEqual = False
            Check_If_Contacts_Are_Equal.strDifferenceReason = "Field U51: Home Address is different." & OutlookContactRecord.HomeAddressStreet
            Exit Function
        End If
        ' Other uses strOtherAddress and is reached only when both business and home matched.
        If Not check_if_address_is_the_same(OutlookContactRecord.OtherAddressStreet, OutlookContactRecord.OtherAddressCity, OutlookContactRecord.OtherAddressState, OutlookContactRecord.OtherAddressPostalCode, OutlookContactRecord.OtherAddressCountry, GlobalVariables.Current_Database_Settings.strOtherAddress, ACT_Contact_Record) Then
            Check_If_Contacts_Are_Equal.bolEqual = False
            Check_If_Contacts_Are_Equal.strDifferenceReason = "Field U53: Other Address is different." & OutlookContactRecord.OtherAddressStreet
            Exit Function
        End If

        ' The body is cleaned by Get_Clean_Text_From_Body before the whitespace is stripped, so
        ' only the cleaned text decides this check.
        BodyText = Outlook_Modules.Get_Clean_Text_From_Body(Outlook_Modules.Get_Outlook_Standard_Field("Body", OutlookContactRecord), False)
        ' Only CR-LF pairs and spaces are removed. A lone line feed or a tab stays in the text and
        ' counts as notes.
        BodyText.strCleanText = Replace(BodyText.strCleanText, vbCrLf, "")
        BodyText.strCleanText = Replace(BodyText.strCleanText, vbCrLf, "")
        ' For example, a cleaned body of " " followed by CR-LF becomes "" and passes, while "Call
        ' back" becomes "Callback" and fails with U44.
        BodyText.strCleanText = Replace(BodyText.strCleanText, " ", "")
        ' Any notes text left once line breaks and spaces are removed makes the pair count as
        ' different, regardless of what ACT holds.
        If Len(BodyText.strCleanText) > 0 Then
            Check_If_Contacts_Are_Equal.bolEqual = False
            ' This reason names the contact by its ACT FullName rather than by a field name.
            Check_If_Contacts_Are_Equal.strDifferenceReason = "Field:" & ACT_Contact_Record.FullName & "U44"
            Exit Function
        End If

        ' The ACT private flag is compared with = True through the runtime, so only a value that
        ' converts to True takes the private branch.
        ContactFieldDescriptor = GlobalVariables.ACTFM.Contacts.GetContactFieldDescriptor("TBL_CONTACT.ISPRIVATE", True)
        ContactFieldDescriptor = GlobalVariables.ACTFM.Contacts.GetContactFieldDescriptor("TBL_CONTACT.ISPRIVATE", True)
        ' A private ACT contact must be Private in Outlook. Any other ACT value requires Normal
        ' sensitivity, so Personal or Confidential in Outlook also counts as a difference.
        If ContactFieldDescriptor.GetValue(ACT_Contact_Record) = True Then
            ' Outlook Sensitivity is checked against the values in GlobalVariables.olSensitivity.
            ' For a private ACT contact, anything other than the Private value fails.
            If OutlookContactRecord.Sensitivity <> GlobalVariables.olSensitivity.olPrivate Then
                Check_If_Contacts_Are_Equal.bolEqual = False
                Check_If_Contacts_Are_Equal.strDifferenceReason = "Private in ACT! but Public in Outlook." & ACT_Contact_Record.FullName & "U50"
                Exit Function
            End If
        ElseIf OutlookContactRecord.Sensitivity <> GlobalVariables.olSensitivity.olNormal Then
            ' For a contact that is not private, any Outlook sensitivity other than Normal fails
            ' with U51.
            Check_If_Contacts_Are_Equal.bolEqual = False
            Check_If_Contacts_Are_Equal.strDifferenceReason = "Public in Outlook but Private in ACT!" & ACT_Contact_Record.FullName & "U51"
            Exit Function
        End If

' Reaching this label means the field loop finished and every later check either passed or was
' skipped by its setting.
L2:
        ' bolEqual is set to True only here. Any path that leaves through Exit Function earlier
        ' returns whatever was already stored in the result.
        Check_If_Contacts_Are_Equal.bolEqual = True
        Exit Function
' L3 is reached only through On Error GoTo L3. This path writes no difference reason, so the
' caller may get False with the reason left as it was.
L3:
        Check_If_Contacts_Are_Equal.bolEqual = False
        Exit Function

    End Function
End Module
