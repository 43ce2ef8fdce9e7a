' Decides whether a contact, a mail message or an address should be left out of email integration,
' and pulls bounced recipient addresses out of returned mail. The contact check reads exclusion
' and inclusion fields through per-user field descriptors in User_Database_Settings. The inbox
' check walks the rule array in Current_Database_Settings and compares each rule against a field
' of a Redemption mail item. For bounces, Is_This_Email_A_Bounced_Email tests a subject against
' the Bounced_Email_IDs table. The two scan routines then find each "@" in the upper-cased text,
' cut out the address around it with Get_Email_Address_At_Position, and drop any listed in
' Bounced_Email_Exceptions.
Imports Redemption

Partial Module EmailIntegrationModule

    ''' <summary>
    ''' Returns the flag in bolExcluded from the settings at iUserindex. The exclusion field is read
    ''' first when exclusion is enabled, and the inclusion field is read only if it does not settle
    ''' the result. When neither setting is enabled the result is True. Each descriptor's
    ''' ACTFieldType chooses a Boolean comparison or a text comparison.
    ''' </summary>
    Private Function Check_Email_Integration_Exclusions_For_This_Contact(ByRef MyContactRecord As Act.Framework.Contacts.Contact, ByVal iUserindex As Integer) As Boolean

        Dim StrVal As String
        Dim bolVal As Boolean

        ' Starts as False, so any early Return before it is reassigned reports False.
        Dim bolExcluded As Boolean = False
        ' Outer split: exclusion enabled (exclusion field, then possibly inclusion field) versus
        ' exclusion disabled (inclusion field only).
        If User_Database_Settings(iUserindex).EmailIntegration.bolEmailExcludeIntegration = True Then

            ' Check the excluded field first
            If User_Database_Settings(iUserindex).EmailIntegration.fd_ACT_Exclusion_Field_Descriptor.ACTFieldType = Act.Framework.Database.FieldDataType.Boolean Then

                If Current_Database_Settings.bolDebugUsernameEmail = True Then PCRM_Status_Handling_Module("Check_Email_Integration_Exclusions_For_This_Contact: 1")

                Try
                    ' If the Boolean exclusion field cannot be read or converted, the function
                    ' returns True at once and never looks at the inclusion field.
                    bolVal = CBool(User_Database_Settings(iUserindex).EmailIntegration.fd_ACT_Exclusion_Field_Descriptor.GetValue(MyContactRecord))
                Catch ex As Exception
                    bolExcluded = True
                    Return bolExcluded
                End Try

                ' A Boolean exclusion value equal to the configured one yields False. Any other
                ' value falls through to the inclusion rule.
                If bolVal = User_Database_Settings(iUserindex).EmailIntegration.bolEmailActExcludeFieldValue Then
                    ' Exclusion field found, now call was made on behave of email
                    bolExcluded = False
                Else

                    ' Now check to see if they are including this contact
                    If User_Database_Settings(iUserindex).EmailIntegration.bolEmailIncludeIntegration = True Then

                        ' Boolean ACT field found
                        If User_Database_Settings(iUserindex).EmailIntegration.fd_ACT_Inclusion_Field_Descriptor.ACTFieldType = Act.Framework.Database.FieldDataType.Boolean Then

                            Try
                                ' In this branch a failed read of the Boolean inclusion field
                                ' returns True straight away.
                                bolVal = CBool(User_Database_Settings(iUserindex).EmailIntegration.fd_ACT_Inclusion_Field_Descriptor.GetValue(MyContactRecord))
                            Catch ex As Exception
                                bolExcluded = True
                                Return bolExcluded
                            End Try

                            ' Equal to the configured inclusion value gives False, and any other
                            ' value gives True.
                            If bolVal = User_Database_Settings(iUserindex).EmailIntegration.bolEmailActIncludeFieldValue Then
                                bolExcluded = False
                            Else
                                bolExcluded = True
                            End If

                        Else
                            ' Text ACT Includion field found
                            Try
                                ' A failed read here returns bolExcluded, which is still False at
                                ' this point. An unreadable text inclusion field therefore yields
                                ' False, whereas the Boolean branch above yields True.
                                StrVal = CStr(User_Database_Settings(iUserindex).EmailIntegration.fd_ACT_Inclusion_Field_Descriptor.GetValue(MyContactRecord))
                            Catch ex As Exception
                                StrVal = ""
                                Return bolExcluded
                            End Try

                            ' The text inclusion test is inverted relative to the Boolean one.
                            ' With a configured value "YES", a contact holding "NO" gives False
                            ' and a contact holding "YES" gives True.
                            If StrVal <> User_Database_Settings(iUserindex).EmailIntegration.strEmailActIncludeFieldValue Then
                                bolExcluded = False
                            Else
                                bolExcluded = True
                            End If

                        End If

                    Else
                        ' No inclusion found, therefore include this line of code
                        bolExcluded = True

                    End If

                End If

            Else

                ' Text ACT Exclusion field found
                Try
                    ' Unlike the Boolean exclusion branch, a failed read is taken as empty text
                    ' and the comparison still runs instead of returning.
                    StrVal = CStr(User_Database_Settings(iUserindex).EmailIntegration.fd_ACT_Exclusion_Field_Descriptor.GetValue(MyContactRecord))
                Catch ex As Exception
                    StrVal = ""
                End Try

                ' Exact string equality with the configured exclusion text gives False. A mismatch
                ' goes on to the inclusion rule.
                If StrVal = User_Database_Settings(iUserindex).EmailIntegration.strEmailActExcludeFieldValue Then
                    ' Exclusion field found, now call was made on behave of email
                    bolExcluded = False
                Else

                    ' Text ACT Exclusion field found, no did not match, therefore need to check inclusion text field
                    ' Now check to see if they are including this contact
                    If User_Database_Settings(iUserindex).EmailIntegration.bolEmailIncludeIntegration = True Then

                        ' Boolean ACT field found
                        If User_Database_Settings(iUserindex).EmailIntegration.fd_ACT_Inclusion_Field_Descriptor.ACTFieldType = Act.Framework.Database.FieldDataType.Boolean Then

                            Try
                                ' Here a failed Boolean read becomes True and is compared like a
                                ' real value, not returned.
                                bolVal = CBool(User_Database_Settings(iUserindex).EmailIntegration.fd_ACT_Inclusion_Field_Descriptor.GetValue(MyContactRecord))
                            Catch ex As Exception
                                bolVal = True
                            End Try

                            If bolVal = User_Database_Settings(iUserindex).EmailIntegration.bolEmailActIncludeFieldValue Then
                                bolExcluded = False
                            Else
                                bolExcluded = True
                            End If

                        Else
                            ' Text ACT Includion field found
                            Try
                                ' A failed read is taken as empty text and compared below.
                                StrVal = CStr(User_Database_Settings(iUserindex).EmailIntegration.fd_ACT_Inclusion_Field_Descriptor.GetValue(MyContactRecord))
                            Catch ex As Exception
                                StrVal = ""
                            End Try

                            If StrVal <> User_Database_Settings(iUserindex).EmailIntegration.strEmailActIncludeFieldValue Then
                                bolExcluded = False
                            Else
                                bolExcluded = True
                            End If

                        End If

                    Else

                        ' Debug trace fires only when the text exclusion did not match and
                        ' inclusion is disabled.
                        If Current_Database_Settings.bolDebugUsernameEmail = True Then PCRM_Status_Handling_Module("Check_Email_Integration_Exclusions_For_This_Contact: 6")

                        ' No inclusion found, therefore include this line of code
                        bolExcluded = True

                    End If

                End If

            End If

        Else

            ' Check For Inclusion First if no exclusions were found

            ' Now check to see if they are including this contact
            If User_Database_Settings(iUserindex).EmailIntegration.bolEmailIncludeIntegration = True Then

                ' Boolean ACT field found
                If User_Database_Settings(iUserindex).EmailIntegration.fd_ACT_Inclusion_Field_Descriptor.ACTFieldType = Act.Framework.Database.FieldDataType.Boolean Then

                    Try
                        ' A failed read becomes True and is compared like a real value.
                        bolVal = CBool(User_Database_Settings(iUserindex).EmailIntegration.fd_ACT_Inclusion_Field_Descriptor.GetValue(MyContactRecord))
                    Catch ex As Exception
                        bolVal = True
                    End Try

                    ' When exclusion is disabled the Boolean test uses <>. A value different from
                    ' the configured one gives False, and an equal value gives True, the opposite
                    ' of the tests in the exclusion branch.
                    If bolVal <> User_Database_Settings(iUserindex).EmailIntegration.bolEmailActIncludeFieldValue Then
                        bolExcluded = False
                    Else
                        bolExcluded = True
                    End If

                Else
                    ' Text ACT Includion field found
                    Try
                        ' Same text rule as elsewhere: differing text gives False, equal text
                        ' gives True, and a failed read counts as empty text.
                        StrVal = CStr(User_Database_Settings(iUserindex).EmailIntegration.fd_ACT_Inclusion_Field_Descriptor.GetValue(MyContactRecord))
                    Catch ex As Exception
                        StrVal = ""
                    End Try

                    If StrVal <> User_Database_Settings(iUserindex).EmailIntegration.strEmailActIncludeFieldValue Then
                        bolExcluded = False
                    Else
                        bolExcluded = True
                    End If

                End If

            Else
                ' No inclusion found, therefore include this line of code
                bolExcluded = True

            End If

        End If

        ' Every branch ends here except the early Returns in the Boolean-exclusion path.
        Return bolExcluded

    End Function

    ''' <summary>
    ''' True when the upper-cased subject matches any entry of Bounced_Email_IDs. A prefix entry
    ''' must start the subject, and any other entry may appear anywhere. Entries are tested in table
    ''' order and the first hit ends the search. An empty subject is never a bounce.
    ''' </summary>
    Private Function Is_This_Email_A_Bounced_Email(ByVal strEmail_Subject As String) As Boolean

        Dim iCounter As Integer
        Dim L_strEmail_Subject As String

        Is_This_Email_A_Bounced_Email = False

        If Len(strEmail_Subject) = 0 Then Exit Function

        ' Only the subject is upper-cased, so an identifier containing lower-case letters can
        ' never match the subject.
        L_strEmail_Subject = UCase(strEmail_Subject)

        For iCounter = 0 To (Total_Bounced_Email_IDs - 1)

            If Bounced_Email_IDs(iCounter).bolBeginingOfString = True Then

                ' Left returns the whole subject when the identifier is longer than it, so a long
                ' identifier matches only a subject exactly equal to it.
                If Bounced_Email_IDs(iCounter).strStringIdentifier = Left(L_strEmail_Subject, Bounced_Email_IDs(iCounter).strStringIdentifier.Length) Then
                    Is_This_Email_A_Bounced_Email = True
                    Exit Function
                End If

            Else

                ' InStr returns a 1-based position or 0, so any position above 0 means the
                ' identifier occurs somewhere in the subject.
                If InStr(L_strEmail_Subject, Bounced_Email_IDs(iCounter).strStringIdentifier) > 0 Then
                    Is_This_Email_A_Bounced_Email = True
                    Exit Function
                End If

            End If

        Next iCounter

        Exit Function

    End Function

    ''' <summary>
    ''' Collects every non-excepted address found around an "@" in the mail body and returns them
    ''' through the ByRef array and count. Addresses fill slots 0 to count-1. The array is always
    ''' one slot longer than the count, and that spare last slot stays empty. The same address found
    ''' twice is stored twice.
    ''' </summary>
    Public Sub Scan_Bounced_Emails_For_Addresses(ByVal gEmail_Message As RDOMail, ByRef strBouncedEmailList() As String, ByRef Total_Bounced_Emails_In_Text As Integer)

        Dim L_strText_To_Scan As String
        Dim L_lngValue_In_Text As Long
        Dim L_strEmailAddress As String

        Dim L_DoItem As Redemption.IRDOReportItem = Nothing

        ' The body is upper-cased, so the stored addresses and the exception comparisons use
        ' upper-case text.
        L_strText_To_Scan = UCase(gEmail_Message.Body)

        L_lngValue_In_Text = 1

        ' Resets the outputs on every call. With no "@" in the text the caller gets a one-slot
        ' array and a count of 0.
        ReDim strBouncedEmailList(0 To 0)
        Total_Bounced_Emails_In_Text = 0

        Do While L_lngValue_In_Text > 0

            L_lngValue_In_Text = InStr(CInt(L_lngValue_In_Text), L_strText_To_Scan, "@", CompareMethod.Text)

            If L_lngValue_In_Text > 0 Then

                L_strEmailAddress = Get_Email_Address_At_Position(L_strText_To_Scan, CInt(L_lngValue_In_Text))

                ' Only addresses absent from Bounced_Email_Exceptions are added.
                If Is_This_Address_Excluded(L_strEmailAddress) = False Then

                    Total_Bounced_Emails_In_Text = Total_Bounced_Emails_In_Text + 1
                    ' Grows the array to count+1 slots before writing at count-1, which keeps the
                    ' spare trailing slot.
                    ReDim Preserve strBouncedEmailList(0 To Total_Bounced_Emails_In_Text)

                    strBouncedEmailList((Total_Bounced_Emails_In_Text - 1)) = L_strEmailAddress

                End If

                L_lngValue_In_Text = L_lngValue_In_Text + 1

            End If

        Loop


    End Sub
    ''' <summary>
    ''' Same scan as Scan_Bounced_Emails_For_Addresses, but over a supplied string instead of a mail
    ''' body, with the same output shape and reset behaviour.
    ''' </summary>
    Public Sub Scan_Bounced_Emails_For_Addresses_In_Text(ByVal strEmail_Message As String, ByRef strBouncedEmailList() As String, ByRef Total_Bounced_Emails_In_Text As Integer)

        Dim L_strText_To_Scan As String
        Dim L_lngValue_In_Text As Long
        Dim L_strEmailAddress As String

        L_strText_To_Scan = UCase(strEmail_Message)

        L_lngValue_In_Text = 1

        ReDim strBouncedEmailList(0 To 0)
        Total_Bounced_Emails_In_Text = 0

        Do While L_lngValue_In_Text > 0

            L_lngValue_In_Text = InStr(CInt(L_lngValue_In_Text), L_strText_To_Scan, "@", CompareMethod.Text)

            If L_lngValue_In_Text > 0 Then

                L_strEmailAddress = Get_Email_Address_At_Position(L_strText_To_Scan, CInt(L_lngValue_In_Text))

                If Is_This_Address_Excluded(L_strEmailAddress) = False Then

                    Total_Bounced_Emails_In_Text = Total_Bounced_Emails_In_Text + 1
                    ReDim Preserve strBouncedEmailList(0 To Total_Bounced_Emails_In_Text)

                    strBouncedEmailList((Total_Bounced_Emails_In_Text - 1)) = L_strEmailAddress

                End If

                L_lngValue_In_Text = L_lngValue_In_Text + 1

            End If

        Loop


    End Sub
    Public Function Get_Email_Address_At_Position(ByVal strText_With_Email As String, ByVal position As Integer) As String

        Dim L_Email_Prefix As String
        Dim lngCounter As Long
        Dim iTotalLen As Long
        Dim strCurrChar As String

        L_Email_Prefix = ""

        strCurrChar = ""

        lngCounter = position

        ' The character at position itself, normally the "@", is always taken first whatever it
        ' is. Position must be 1 or more for Mid.
        strCurrChar = Mid(strText_With_Email, CInt(lngCounter), 1)

        Do

            L_Email_Prefix = strCurrChar & L_Email_Prefix

            lngCounter = lngCounter - 1

            ' Going below the first character gives an empty string, which fails every character
            ' test and ends the left walk.
            If lngCounter > 0 Then
                strCurrChar = Mid(strText_With_Email, CInt(lngCounter), 1)
            Else
                strCurrChar = ""
            End If

        Loop While strCurrChar >= "0" And strCurrChar <= "9" Or strCurrChar >= "A" And strCurrChar <= "Z" Or strCurrChar >= "a" And strCurrChar <= "z" Or strCurrChar = "." Or strCurrChar = "-" Or strCurrChar = "_" And lngCounter > 0

        ' The right walk restarts at position, so the "@" is not added twice.
        lngCounter = position
        iTotalLen = Len(strText_With_Email)

        strCurrChar = ""

        Do

            ' On the first pass strCurrChar is empty, so nothing is appended until a valid
            ' character has been read.
            L_Email_Prefix = L_Email_Prefix & strCurrChar

            lngCounter = lngCounter + 1

            ' Mid past the end of the text returns an empty string, which ends the right walk at
            ' the end of the text.
            strCurrChar = Mid(strText_With_Email, CInt(lngCounter), 1)

        Loop While strCurrChar >= "0" And strCurrChar <= "9" Or strCurrChar >= "A" And strCurrChar <= "Z" Or strCurrChar >= "a" And strCurrChar <= "z" Or strCurrChar = "." Or strCurrChar = "-" Or strCurrChar = "_" And lngCounter > 0

        Return Trim(L_Email_Prefix)
    End Function

    ''' <summary>
    ''' Linear search of the first Total_Bounced_Email_Exceptions entries for an exact match. It
    ''' returns True on the first hit and False when the list is empty or nothing matches.
    ''' </summary>
    Public Function Is_This_Address_Excluded(ByVal strEmail_In_Returned_Message As String) As Boolean

        Dim iCounter As Integer

        Is_This_Address_Excluded = False

        For iCounter = 0 To (Total_Bounced_Email_Exceptions - 1)
            If Bounced_Email_Exceptions(iCounter) = strEmail_In_Returned_Message Then
                Is_This_Address_Excluded = True
                Exit Function
            End If
        Next iCounter
    End Function

    ''' <summary>
    ''' Applies the configured inbox exclusion rules to one mail item. Each rule names a mail field,
    ''' an operand and a configured value held as text. Its field type decides whether the
    ''' comparison is by date, by yes/no or by text.
    ''' </summary>
    Public Function Is_Inbox_Email_Excluded_By_General_Exclusion(ByRef RDOMyEmailItem As Redemption.RDOMail) As Boolean

        Dim iCounter As Integer

        Dim DTDate_Value As Date
        Dim DTDate_Value_From_Exclusion As Date
        Dim bolBoolean_Value As Boolean
        Dim bolBoolean_Value_From_Exclusion As Boolean

        Dim delResult As Object

        Dim delResultAddress As String

        Is_Inbox_Email_Excluded_By_General_Exclusion = False

        ' With no rules configured the mail is never excluded.
        If Current_Database_Settings.iInbox_Total_Exclusion = 0 Then Exit Function

        ' Rules are tried in order, and the first one that excludes ends the loop with True. A
        ' date rule whose mail field or configured value cannot be read as a date is skipped. A
        ' yes/no rule whose mail field or configured value cannot be read as yes/no jumps to the
        ' label. The rules after it are then not checked, and the result stays False.
        For iCounter = 0 To (Current_Database_Settings.iInbox_Total_Exclusion - 1)

            Select Case Current_Database_Settings.Inbox_Exclusion_Array(iCounter).iFieldType

                ' Both sides must parse as dates. A mail value that does not parse skips the rule
                ' silently, while a configured value that does not parse is logged and skipped.
                Case Outlook_Field_Type.Outlook_Date

                    ' Check to see if this matches
                    If IsDate(Get_Outlook_Standard_Field(Current_Database_Settings.Inbox_Exclusion_Array(iCounter).strFieldName, RDOMyEmailItem)) = True Then
                        DTDate_Value = CDate(Get_Outlook_Standard_Field(Current_Database_Settings.Inbox_Exclusion_Array(iCounter).strFieldName, RDOMyEmailItem))
                    Else
                        ' Do nothing (default to no match)
                        Continue For
                    End If

                    If IsDate(Current_Database_Settings.Inbox_Exclusion_Array(iCounter).strFieldValue) = True Then
                        DTDate_Value_From_Exclusion = CDate(Current_Database_Settings.Inbox_Exclusion_Array(iCounter).strFieldValue)
                    Else
                        PCRM_Status_Handling_Module("Invalid Exclusion Date: " & Current_Database_Settings.Inbox_Exclusion_Array(iCounter).strFieldValue & " on Inbox Exclusion of field: " & Current_Database_Settings.Inbox_Exclusion_Array(iCounter).strFieldName)
                        Continue For
                    End If

                    ' Date rules handle only different, equal, greater-than and less-than. Any
                    ' other operand leaves the rule without effect. Equality goes through
                    ' CompareFullDate rather than the = operator.
                    Select Case Current_Database_Settings.Inbox_Exclusion_Array(iCounter).iOperand
                        Case Exclusion_Operand.exDifferent
                            If CompareFullDate(DTDate_Value, DTDate_Value_From_Exclusion) = False Then
                                Is_Inbox_Email_Excluded_By_General_Exclusion = True
                                GoTo sjmpNoMatchInboxDate
                            End If
                        Case Exclusion_Operand.exEqual
                            If CompareFullDate(DTDate_Value, DTDate_Value_From_Exclusion) = True Then
                                Is_Inbox_Email_Excluded_By_General_Exclusion = True
                                ' General Exclusion Found
                                GoTo sjmpNoMatchInboxDate
                            End If
                        ' The configured date sits on the left. Greater-than therefore excludes
                        ' mail whose date is earlier than the configured one, and less-than
                        ' excludes mail whose date is later.
                        Case Exclusion_Operand.exGreater_Than
                            If DTDate_Value_From_Exclusion > DTDate_Value Then
                                Is_Inbox_Email_Excluded_By_General_Exclusion = True
                                ' General Exclusion Found
                                GoTo sjmpNoMatchInboxDate
                            End If
                        Case Exclusion_Operand.exLess_Than
                            If DTDate_Value_From_Exclusion < DTDate_Value Then
                                Is_Inbox_Email_Excluded_By_General_Exclusion = True
                                ' General Exclusion Found
                                GoTo sjmpNoMatchInboxDate
                            End If
                    End Select

                Case Outlook_Field_Type.Outlook_Boolean

                    ' Check to see if this matches

                    Try
                        ' The mail field is converted with CBool, so text such as "True" or a
                        ' number is accepted, and anything else ends the whole check through the
                        ' label.
                        bolBoolean_Value = CBool(Get_Outlook_Standard_Field(Current_Database_Settings.Inbox_Exclusion_Array(iCounter).strFieldName, RDOMyEmailItem))
                    Catch ex As Exception
                        ' Do nothing (default to no match
                        GoTo sjmpNoMatchInboxDate
                    End Try

                    Try
                        ' An invalid configured yes/no value is logged before the jump, so the
                        ' problem appears in status output.
                        bolBoolean_Value_From_Exclusion = CBool(Current_Database_Settings.Inbox_Exclusion_Array(iCounter).strFieldValue)
                    Catch ex As Exception
                        PCRM_Status_Handling_Module("Invalid Exclusion Boolean: " & Current_Database_Settings.Inbox_Exclusion_Array(iCounter).strFieldValue & " on Inbox Exclusion of field: " & Current_Database_Settings.Inbox_Exclusion_Array(iCounter).strFieldName)
                        GoTo sjmpNoMatchInboxDate
                    End Try

                    ' Yes/no rules act only on different and equal. Other operands do nothing.
                    Select Case Current_Database_Settings.Inbox_Exclusion_Array(iCounter).iOperand
                        Case Exclusion_Operand.exDifferent
                            If bolBoolean_Value <> bolBoolean_Value_From_Exclusion Then
                                Is_Inbox_Email_Excluded_By_General_Exclusion = True
                                ' General Exclusion Found
                                GoTo sjmpNoMatchInboxDate
                            End If
                        Case Exclusion_Operand.exEqual
                            If bolBoolean_Value = bolBoolean_Value_From_Exclusion Then
                                Is_Inbox_Email_Excluded_By_General_Exclusion = True
                                ' General Exclusion Found
                                GoTo sjmpNoMatchInboxDate
                            End If
                    End Select

                ' Any other field type is compared as text. These rules are the only ones that
                ' support the in and not-in operands.
                Case Else

                    ' If this is an outlook standard field then retrieve
                    ' Check to see if this matches
                    If Current_Database_Settings.Inbox_Exclusion_Array(iCounter).strFieldName = "SenderEmailAddress" Then
                        ' Both sender field names take the SMTP address from
                        ' Get_SMTP_Email_From_Address_From_Email rather than the raw Outlook
                        ' field.
                        delResultAddress = CStr(Get_SMTP_Email_From_Address_From_Email(RDOMyEmailItem))
                    ElseIf Current_Database_Settings.Inbox_Exclusion_Array(iCounter).strFieldName = "SentOnBehalfOfName" Then
                        delResultAddress = CStr(Get_SMTP_Email_From_Address_From_Email(RDOMyEmailItem))
                    Else
                        delResult = Get_Outlook_Standard_Field(Current_Database_Settings.Inbox_Exclusion_Array(iCounter).strFieldName, RDOMyEmailItem)
                        delResultAddress = CStr(delResult)
                    End If

                    ' The mail value goes through Check_For_Null_String before any comparison.
                    delResultAddress = Check_For_Null_String(delResultAddress)

                    Select Case Current_Database_Settings.Inbox_Exclusion_Array(iCounter).iOperand
                        Case Exclusion_Operand.exDifferent
                            If Current_Database_Settings.Inbox_Exclusion_Array(iCounter).strFieldValue <> delResultAddress Then
                                Is_Inbox_Email_Excluded_By_General_Exclusion = True
                                ' General Exclusion Found
                                GoTo sjmpNoMatchInboxDate
                            End If
                        Case Exclusion_Operand.exEqual
                            If Current_Database_Settings.Inbox_Exclusion_Array(iCounter).strFieldValue = delResultAddress Then
                                Is_Inbox_Email_Excluded_By_General_Exclusion = True
                                ' General Exclusion Found
                                GoTo sjmpNoMatchInboxDate
                            End If
                        Case Exclusion_Operand.exGreater_Than
                            ' The configured text is the left operand here too. Greater-than
                            ' excludes when the configured value sorts after the mail's value.
                            If Current_Database_Settings.Inbox_Exclusion_Array(iCounter).strFieldValue > delResultAddress Then
                                Is_Inbox_Email_Excluded_By_General_Exclusion = True
                                ' General Exclusion Found
                                GoTo sjmpNoMatchInboxDate
                            End If
                        Case Exclusion_Operand.exIn
                            ' "In" means the configured text occurs inside the mail's value.
                            ' String.IndexOf with a string argument is case-sensitive, so "ACME"
                            ' does not match "acme.com".
                            If delResultAddress.IndexOf(Current_Database_Settings.Inbox_Exclusion_Array(iCounter).strFieldValue) > -1 Then
                                Is_Inbox_Email_Excluded_By_General_Exclusion = True
                                ' General Exclusion Found
                                GoTo sjmpNoMatchInboxDate
                            End If
                        Case Exclusion_Operand.exLess_Than
                            If Current_Database_Settings.Inbox_Exclusion_Array(iCounter).strFieldValue < delResultAddress Then
                                Is_Inbox_Email_Excluded_By_General_Exclusion = True
                                ' General Exclusion Found
                                GoTo sjmpNoMatchInboxDate
                            End If
                        Case Exclusion_Operand.exNotIn
                            ' "Not in" excludes when the configured text is absent from the mail's
                            ' value.
                            If delResultAddress.IndexOf(Current_Database_Settings.Inbox_Exclusion_Array(iCounter).strFieldValue) = -1 Then
                                Is_Inbox_Email_Excluded_By_General_Exclusion = True
                                ' General Exclusion Found
                                GoTo sjmpNoMatchInboxDate
                            End If
                    End Select

            End Select

        Next iCounter

' Reached by every matching rule with the result already True, and by a failed yes/no conversion
' with it still False.
sjmpNoMatchInboxDate:

        Return Is_Inbox_Email_Excluded_By_General_Exclusion

    End Function
End Module
