Imports System.Text.RegularExpressions
Imports Act.Framework
Imports Sync_SVC.ConversionRoutine
Imports Sync_SVC.Database_Access_Routines
Imports Sync_SVC.GenericProcedures
Imports Sync_SVC.GlobalVariables
Imports Sync_SVC.Logging_Routines
Imports Sync_SVC.Outlook_Modules
Imports Sync_SVC.RDO_Connection_Routines
Imports Sync_SVC.Recurring_Events_Routines
Imports Sync_SVC.Static_List_Routines

Partial Module EmailIntegrationModule

    ''' <summary>
    '''     '  Checks an Emails exclusion dates (which have the same criteria as the general exclusion
    '''     '                            'dates (with date fields selections and operand. Needed to add a few more
    '''     '                            'exclusion date  combos than the two standard ones (as there are several
    '''     '                            'email dates where customer may want to filter, from send date through to
    '''     '                            'delivery date, for example))
    ''' </summary>
    ''' <param name="RDOMyEmailItem"></param>
    ''' <returns></returns>
    Public Function Is_Sent_Items_Email_Excluded_By_General_Exclusion(ByRef RDOMyEmailItem As Redemption.RDOMail) As Boolean
        ' Rules are OR-ed: the first rule that matches returns True. False means either no rule
        ' matched or a check stopped early.
        Is_Sent_Items_Email_Excluded_By_General_Exclusion = False

        If Current_Database_Settings.iSent_Items_Total_Exclusion = 0 Then
            Exit Function
        End If
        Dim i As Integer

        For i = 0 To Current_Database_Settings.iSent_Items_Total_Exclusion - 1
            ' Date and Boolean rules are handled here and end with Continue For. Every other field
            ' type falls through to the text comparison below.
            Select Case Current_Database_Settings.Sent_Items_Exclusion_Array(i).iFieldType

                Case Outlook_Field_Type.Outlook_Date
                    'Checks the email item date value , as opposed to the database date value
                    Dim dEmailValue, datCompareDate As Date
                    If IsDate(Get_Outlook_Standard_Field(Current_Database_Settings.Sent_Items_Exclusion_Array(i).strFieldName, RDOMyEmailItem)) Then
                        dEmailValue = Get_Outlook_Standard_Field(Current_Database_Settings.Sent_Items_Exclusion_Array(i).strFieldName, RDOMyEmailItem)
                    Else
                        ' A field that holds no date skips this rule; the rules after it are
                        ' still checked.
                        Continue For
                    End If

                    If IsDate(Current_Database_Settings.Sent_Items_Exclusion_Array(i).strFieldValue) Then
                        datCompareDate = Current_Database_Settings.Sent_Items_Exclusion_Array(i).strFieldValue
                    Else
                        PCRM_Status_Handling_Module("Invalid Exclusion Date: " & Current_Database_Settings.Sent_Items_Exclusion_Array(i).strFieldValue & " on Sent Items Exclusion of field: " & Current_Database_Settings.Sent_Items_Exclusion_Array(i).strFieldName)
                        ' An unreadable stored date is logged and this rule is skipped.
                        Continue For
                    End If

                    Select Case Current_Database_Settings.Sent_Items_Exclusion_Array(i).iOperand

                        Case Exclusion_Operand.exDifferent
                            If Not CompareFullDate(dEmailValue, datCompareDate) Then
                                Is_Sent_Items_Email_Excluded_By_General_Exclusion = True
                                Exit Function
                            End If

                        Case Exclusion_Operand.exEqual
                            If CompareFullDate(dEmailValue, datCompareDate) Then
                                Is_Sent_Items_Email_Excluded_By_General_Exclusion = True
                                Exit Function
                            End If

                        Case Exclusion_Operand.exGreater_Than
                            ' "Greater than" means the stored date is greater, so the email is
                            ' excluded when its date is earlier than the stored date.
                            If datCompareDate > dEmailValue Then
                                Is_Sent_Items_Email_Excluded_By_General_Exclusion = True
                                Exit Function
                            End If

                        Case Exclusion_Operand.exLess_Than
                            ' The email is excluded when its date is later than the stored date.
                            If datCompareDate < dEmailValue Then
                                Is_Sent_Items_Email_Excluded_By_General_Exclusion = True
                                Exit Function
                            End If
                    End Select
                    ' Without this, a date rule would also run through the text comparison in the
                    ' Try block below and could exclude the email a second way.
                    Continue For

                Case Outlook_Field_Type.Outlook_Boolean
                    Dim ExclusionBoolean As Boolean
                    Dim datEmailBoolean As Boolean

                    Try
                        ' The implicit conversion throws on a non-Boolean value, which ends the
                        ' check with False rather than moving to the next rule.
                        datEmailBoolean = Get_Outlook_Standard_Field(Current_Database_Settings.Sent_Items_Exclusion_Array(i).strFieldName, RDOMyEmailItem)
                    Catch ex1 As Exception
                        Exit Function
                    End Try

                    Try
                        ' The stored value is text such as "True" or "False". Text that won't
                        ' convert is logged and ends the check with False.
                        ExclusionBoolean = Current_Database_Settings.Sent_Items_Exclusion_Array(i).strFieldValue
                    Catch ex As Exception
                        PCRM_Status_Handling_Module("Invalid Exclusion Boolean: " & Current_Database_Settings.Sent_Items_Exclusion_Array(i).strFieldValue & " on Sent items Exclusion of field: " & Current_Database_Settings.Sent_Items_Exclusion_Array(i).strFieldName)
                        Exit Function
                    End Try
                    ' Only equal and different apply to Boolean rules; any other operand never
                    ' excludes.
                    Select Case Current_Database_Settings.Sent_Items_Exclusion_Array(i).iOperand
                        Case Exclusion_Operand.exDifferent
                            If datEmailBoolean <> ExclusionBoolean Then
                                Is_Sent_Items_Email_Excluded_By_General_Exclusion = True
                                Exit Function
                            End If
                        Case Exclusion_Operand.exEqual
                            If datEmailBoolean = ExclusionBoolean Then
                                Is_Sent_Items_Email_Excluded_By_General_Exclusion = True
                                Exit Function
                            End If
                    End Select
                    Continue For
            End Select

            Try

                ' Both sides are lowercased, and the email is excluded as soon as any single
                ' recipient satisfies the operand. With exDifferent, one recipient other than the
                ' stored address is enough.
                If Current_Database_Settings.Sent_Items_Exclusion_Array(i).strFieldName = "RecipientEmailAddress" Then 'Need to walk through each recipient's email address to check if excluded
                    Dim Rec As Redemption.RDORecipient
                    Dim strRecipientsEmailAddr As String
                    Dim rdoRecipients As Redemption.RDORecipients = RDOMyEmailItem.Recipients

                    For Each Rec In rdoRecipients
                        strRecipientsEmailAddr = LCase$(Get_SMTP_Address_From_Recipient(Rec))

                        Select Case Current_Database_Settings.Sent_Items_Exclusion_Array(i).iOperand
                            Case Exclusion_Operand.exDifferent
                                If LCase$(Current_Database_Settings.Sent_Items_Exclusion_Array(i).strFieldValue) <> strRecipientsEmailAddr Then
                                    Is_Sent_Items_Email_Excluded_By_General_Exclusion = True
                                    Exit Function
                                End If

                            Case Exclusion_Operand.exEqual
                                If LCase$(Current_Database_Settings.Sent_Items_Exclusion_Array(i).strFieldValue) = strRecipientsEmailAddr Then
                                    Is_Sent_Items_Email_Excluded_By_General_Exclusion = True
                                    Exit Function
                                End If

                            Case Exclusion_Operand.exGreater_Than
                                ' Greater and less compare text, not dates or numbers:
                                ' exGreater_Than excludes an address that sorts before the stored
                                ' value.
                                If LCase$(Current_Database_Settings.Sent_Items_Exclusion_Array(i).strFieldValue) > strRecipientsEmailAddr Then
                                    Is_Sent_Items_Email_Excluded_By_General_Exclusion = True
                                    Exit Function
                                End If

                            Case Exclusion_Operand.exIn
                                ' This is a substring test. A stored value of "abc" excludes an
                                ' address containing "abc" anywhere.
                                If strRecipientsEmailAddr.IndexOf(LCase$(Current_Database_Settings.Sent_Items_Exclusion_Array(i).strFieldValue)) > -1 Then
                                    Is_Sent_Items_Email_Excluded_By_General_Exclusion = True
                                    Exit Function
                                End If

                            Case Exclusion_Operand.exLess_Than
                                If LCase$(Current_Database_Settings.Sent_Items_Exclusion_Array(i).strFieldValue) < strRecipientsEmailAddr Then
                                    Is_Sent_Items_Email_Excluded_By_General_Exclusion = True
                                    Exit Function
                                End If

                            Case Exclusion_Operand.exNotIn
                                If strRecipientsEmailAddr.IndexOf(LCase$(Current_Database_Settings.Sent_Items_Exclusion_Array(i).strFieldValue)) = -1 Then
                                    Is_Sent_Items_Email_Excluded_By_General_Exclusion = True
                                    Exit Function
                                End If

                        End Select

                    Next

                Else
                    Select Case Current_Database_Settings.Sent_Items_Exclusion_Array(i).iOperand

                        Case Exclusion_Operand.exDifferent
                            If Current_Database_Settings.Sent_Items_Exclusion_Array(i).strFieldValue <> Get_Outlook_Standard_Field(Current_Database_Settings.Sent_Items_Exclusion_Array(i).strFieldName, RDOMyEmailItem) Then
                                Is_Sent_Items_Email_Excluded_By_General_Exclusion = True
                                Exit Function
                            End If

                        Case Exclusion_Operand.exEqual
                            If Current_Database_Settings.Sent_Items_Exclusion_Array(i).strFieldValue = Get_Outlook_Standard_Field(Current_Database_Settings.Sent_Items_Exclusion_Array(i).strFieldName, RDOMyEmailItem) Then
                                Is_Sent_Items_Email_Excluded_By_General_Exclusion = True
                                Exit Function
                            End If

                        Case Exclusion_Operand.exGreater_Than
                            If Current_Database_Settings.Sent_Items_Exclusion_Array(i).strFieldValue > Get_Outlook_Standard_Field(Current_Database_Settings.Sent_Items_Exclusion_Array(i).strFieldName, RDOMyEmailItem) Then
                                Is_Sent_Items_Email_Excluded_By_General_Exclusion = True
                                Exit Function
                            End If

                        Case Exclusion_Operand.exIn
                            Dim strEmailFieldValue As String = Get_Outlook_Standard_Field(Current_Database_Settings.Sent_Items_Exclusion_Array(i).strFieldName, RDOMyEmailItem)

                            ' Unlike the recipient branch, neither side is lowercased here.
                            If strEmailFieldValue.IndexOf(Current_Database_Settings.Sent_Items_Exclusion_Array(i).strFieldValue) > -1 Then
                                Is_Sent_Items_Email_Excluded_By_General_Exclusion = True
                                Exit Function
                            End If

                        Case Exclusion_Operand.exLess_Than
                            If Current_Database_Settings.Sent_Items_Exclusion_Array(i).strFieldValue < Get_Outlook_Standard_Field(Current_Database_Settings.Sent_Items_Exclusion_Array(i).strFieldName, RDOMyEmailItem) Then
                                Is_Sent_Items_Email_Excluded_By_General_Exclusion = True
                                Exit Function
                            End If

                        Case Exclusion_Operand.exNotIn
                            Dim strEmailFieldValue As String = Get_Outlook_Standard_Field(Current_Database_Settings.Sent_Items_Exclusion_Array(i).strFieldName, RDOMyEmailItem)

                            If strEmailFieldValue.IndexOf(Current_Database_Settings.Sent_Items_Exclusion_Array(i).strFieldValue) = -1 Then
                                Is_Sent_Items_Email_Excluded_By_General_Exclusion = True
                                Exit Function
                            End If

                    End Select
                End If
            Catch ex As Exception
                ' An exception in this rule is discarded and the next rule is checked. The date
                ' and Boolean branches above instead end the whole check with False when a value
                ' won't convert.
                Err.Clear()
            End Try
        Next
    End Function

    ''' <summary>
    ''' Strips every repeated copy of the user's tag from one end of the subject, trimming spaces
    ''' after each removal. A tag found anywhere else in the subject is left in place.
    ''' </summary>
    Public Function Remove_Email_Tag(iUserIndex As String, strEmailSubjectLine As String) As String
        'Removes the email tag field from the body of text in the subject line of the email.
        'Only removes it if it extists before or after the body of the email as specified by the
        'User_Database_Settings(iUserIndex).EmailIntegration.iTagBeforeOrAfter flag (which is set for each
        'user in the Database settings for the user (for example, when the user manipulates his
        'setting in the dialogue form, frmGroupOptions.
        Dim lenTagLen As Integer
        Dim bFinishedLooking As Boolean

        lenTagLen = Len(User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag)
        If lenTagLen = 0 Then
            Return (strEmailSubjectLine)
        End If

        If Len(strEmailSubjectLine) = 0 Then
            Return ("")
        End If

        ' A subject shorter than the tag cannot contain it, so it is returned as is.
        If User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag.Length > strEmailSubjectLine.Length Then
            '     'In this case the email tag is longer than the email subject line and so cannot
            'have an email subject of just the tag - which would appear to be the case
            Return strEmailSubjectLine
        End If
        ' 0 strips leading tags; any other value strips trailing tags. With tag "[T]", the subject
        ' "[T] [T] Hello" becomes "Hello".
        If User_Database_Settings(iUserIndex).EmailIntegration.iTagBeforeOrAfter = 0 Then
            ' IndexOf = 0 matches only at the very start. The loop ends because each pass shortens
            ' the subject, and an emptied subject can't match a non-empty tag.
            While strEmailSubjectLine.IndexOf(User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag) = 0
                ' Trimming after each removal keeps a space between repeated tags from stopping
                ' the next match.
                strEmailSubjectLine = Trim(Right$(strEmailSubjectLine, strEmailSubjectLine.Length - User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag.Length))
            End While

            Return strEmailSubjectLine
        End If

        Dim strEmailTagInSubject As String = ""
        bFinishedLooking = False

        While Not bFinishedLooking
            ' Right$ returns the whole string when it is shorter than the tag; that cannot equal
            ' the tag, so the loop stops before Left$ gets a negative length. "Hello [T] [T]"
            ' becomes "Hello".
            strEmailTagInSubject = Microsoft.VisualBasic.Right$(strEmailSubjectLine, User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag.Length)

            If strEmailTagInSubject = User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag Then
                strEmailSubjectLine = Trim(Microsoft.VisualBasic.Left$(strEmailSubjectLine, strEmailSubjectLine.Length - User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag.Length))
            Else
                bFinishedLooking = True
            End If
        End While

        Return strEmailSubjectLine
    End Function

    ''' <summary>
    ''' Caches Act lookup criteria for the user's up to ten integration fields, the secondary email
    ''' column, first and last name, and the opportunity field descriptors. An error under
    ''' ErrorHandler ends the sub quietly, and values set before the error keep their new contents.
    ''' </summary>
    Public Sub Email_Field_Decriptors_Setup(iUserIndex As Integer)

        On Error GoTo ErrorHandler
        '                'Added as activity- fire-forget (ie. no link to a contact) emails that need to analysed into a field are
        'added to the actity word, rather than being ignored
        TotalEmailDescriptors = 0

        If Len(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField1) > 0 Then
            LookupEmailCriteriaColumn1 = ACTFM.Lookups.GetCriteriaColumn(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField1, True)
            TotalEmailDescriptors += 1
        End If

        If Len(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField2) > 0 Then
            LookupEmailCriteriaColumn2 = ACTFM.Lookups.GetCriteriaColumn(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField2, True)
            TotalEmailDescriptors += 1
        End If

        If Len(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField3) > 0 Then
            LookupEmailCriteriaColumn3 = ACTFM.Lookups.GetCriteriaColumn(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField3, True)
            TotalEmailDescriptors += 1
        End If

        If Len(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField4) > 0 Then
            LookupEmailCriteriaColumn4 = ACTFM.Lookups.GetCriteriaColumn(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField4, True)
            TotalEmailDescriptors += 1
        End If

        If Len(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField5) > 0 Then
            LookupEmailCriteriaColumn5 = ACTFM.Lookups.GetCriteriaColumn(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField5, True)
            TotalEmailDescriptors += 1
        End If

        If Len(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField6) > 0 Then
            LookupEmailCriteriaColumn6 = ACTFM.Lookups.GetCriteriaColumn(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField6, True)
            TotalEmailDescriptors += 1
        End If

        If Len(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField7) > 0 Then
            LookupEmailCriteriaColumn7 = ACTFM.Lookups.GetCriteriaColumn(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField7, True)
            TotalEmailDescriptors += 1
        End If

        If Len(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField8) > 0 Then
            LookupEmailCriteriaColumn8 = ACTFM.Lookups.GetCriteriaColumn(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField8, True)
            TotalEmailDescriptors += 1
        End If

        If Len(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField9) > 0 Then
            LookupEmailCriteriaColumn9 = ACTFM.Lookups.GetCriteriaColumn(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField9, True)
            TotalEmailDescriptors += 1
        End If

        If Len(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField10) > 0 Then
            LookupEmailCriteriaColumn10 = ACTFM.Lookups.GetCriteriaColumn(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField10, True)
            TotalEmailDescriptors += 1
        End If

        Dim Act_Schema As Act.Framework.Lookups.CriteriaColumn()

        Act_Schema = ACTFM.Lookups.GetContactSchema

        Dim Column As Act.Framework.Lookups.CriteriaColumn

        ' Only the first column named SECONDARY_EMAIL is used. If the schema has none,
        ' LookupEmailCriteriaSecondaryContact is left unchanged.
        For Each Column In Act_Schema
            If Column.Column.Name = "SECONDARY_EMAIL" Then
                LookupEmailCriteriaSecondaryContact = Column
                Exit For
            End If
        Next


        'This field combination is used to determine the unique ID field of a contact in the database
        'when using a primary/secondary field of emails to sync with to Act/Outlook contacts. Currently,
        'ACT only allows contact importing with a secondary email field (such as contacts' personal email
        'address) if you also use both the first and last name fields as part of the combination to
        'determine the unique ID, hence these two fields.
        LookupFirstNameCriteria = ACTFM.Lookups.GetCriteriaColumn("TBL_CONTACT.FIRSTNAME", True)
        LookupLastNameCriteria = ACTFM.Lookups.GetCriteriaColumn("TBL_CONTACT.LASTNAME", True)

        'Here we are determining and storing the criteria object representing the fields that the
        'user has selected for linking new contacts to an opportunity. The function is used when
        'the user is asked to choose an opportunity email pair for the contact when a new sent email only
        'needs to match with the opportunity. If the user doesn't select one, then he must select a contact,
        'see LinkEmailToContact function for the use of this.

        If Not User_Database_Settings(iUserIndex).EmailIntegration.Opportunity_New_Contact_Fields Is Nothing Then
            Dim Count As Integer
            Dim Field As Object
            ' Field is late-bound, so ColumnName is resolved at run time.
            Dim Opp_Columns() As Object = ACTFM.Opportunities.GetFieldDescriptors
            For Each Field In Opp_Columns

                ' Exit For leaves only the inner loop. Each descriptor is therefore stored on the
                ' first configured entry with that ID, and a later entry with the same ID keeps
                ' its previous descriptor.
                For Count = 0 To UBound(User_Database_Settings(iUserIndex).EmailIntegration.Opportunity_New_Contact_Fields)
                    'If error then not a field type that we can check on
                    On Error Resume Next
                    Dim bColumnMatches As Boolean = False
                    bColumnMatches = (User_Database_Settings(iUserIndex).EmailIntegration.Opportunity_New_Contact_Fields(Count).strField_ID = Field.ColumnName)
                    If bColumnMatches Then
                        User_Database_Settings(iUserIndex).EmailIntegration.Opportunity_New_Contact_Fields(Count).Opp_Field_Descriptor = Field
                        Exit For
                    End If
                Next

            Next
        Else
            ' With no opportunity fields nothing is left to set. Leaving here has the same effect
            ' as reaching ExitHere.
            Exit Sub
        End If
ExitHere:
        Exit Sub
ErrorHandler:
        ' Resume ExitHere clears the error state, so the sub returns normally and raises nothing
        ' to the caller.
        Resume ExitHere
    End Sub

End Module
