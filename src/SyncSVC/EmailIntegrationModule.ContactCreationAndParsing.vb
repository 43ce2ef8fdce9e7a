' Turns incoming mail into contact-database records and values: it creates a contact from a
' recipient address, reads labelled values out of message text into a parsing-field array, looks
' up an existing contact by parsed first and last names, and builds dated .msg paths for saved
' mail. Scan_Fields_To_Array_From_Text fills each field's strResult, which the name search reads
' from its argument and Get_Ownership_Array_Index reads from the user's settings, so results must
' be filled before either runs. Two ways of picking an owner are kept: the first matching rule, or
' a round-robin flag stored in the per-user settings selected by iUserIndex.
Imports Act.Framework
Imports Act.Framework.Contacts
Imports Act.Shared.Collections
Imports System.ComponentModel
Imports Redemption

Partial Module EmailIntegrationModule

    ''' <summary>
    ''' Creates and saves a contact for strEmailMatch and returns its ID. bolSuccess reports the
    ''' outcome; on any error it is False and the returned Guid is the default empty value, because
    ''' the return value is only assigned after Update succeeds.
    ''' </summary>
    Private Function Create_New_Contact_From_Email(ByRef RDOEmail As Object,
                                                   ByVal strEmailMatch As String,
                                                   ByVal iUserIndex As Integer,
                                                   ByRef bolSuccess As Boolean) As Guid
        On Error GoTo L1
        Dim oRecipient As Object
        Dim strEmailAddress As String
        Dim strEmailName As String = ""
        strEmailAddress = ""
        ' Picks the display name of the first recipient whose SMTP address equals strEmailMatch.
        ' If none matches, strEmailName stays empty and the contact is still created with an empty
        ' full name.
        For Each oRecipient In RDOEmail.Recipients
            strEmailAddress = Get_SMTP_Address_From_Recipient(oRecipient)
            If strEmailAddress = strEmailMatch Then
                strEmailName = oRecipient.Name
                Exit For
            End If
        Next

        ' clean up of displayed name hopefully
        If Len(strEmailName) > 0 Then
            ' Strips one enclosing apostrophe from each end, so 'Sales Desk' becomes Sales Desk.
            ' The length checks leave a name that is a single apostrophe unchanged.
            If Left(strEmailName, 1) = "'" Then
                If strEmailName.Length > 1 Then
                    strEmailName = Right(strEmailName, strEmailName.Length - 1)
                End If
            End If
            If Right(strEmailName, 1) = "'" Then
                If strEmailName.Length > 1 Then
                    strEmailName = Left(strEmailName, strEmailName.Length - 1)
                End If
            End If
        End If

        ' create in user database with email address entered in the configured field
        Dim oNewContact As Act.Framework.Contacts.Contact = GlobalVariables.ACTFM.Contacts.CreateContact()
        Dim oFieldDesc As Act.Framework.Contacts.ContactFieldDescriptor
        oNewContact.FullName = strEmailName
        ' The address goes into the field configured for this user rather than a fixed email
        ' field, so lookups elsewhere must read that same configured field.
        oFieldDesc = ACTFM.Contacts.GetFieldDescriptor(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField1)
        oFieldDesc.SetValue(oNewContact, strEmailMatch)
        oNewContact.Update()

        Create_New_Contact_From_Email = oNewContact.ID

        bolSuccess = True
L0:
        Exit Function
' Any failure, including a missing field descriptor or a failed Update, lands here.
L1:
        bolSuccess = False
        Resume L0

    End Function

    ''' <summary>
    ''' Returns the date written after strLabel on the same line of strTextToParse. It falls back to
    ''' the current time when the label is empty or absent, when the text there is not a date, or
    ''' when an error occurs.
    ''' </summary>
    Private Function Get_Date_From_Label_Parse(strLabel As String, strTextToParse As String) As Date
        On Error GoTo L1
        Dim strParse As String = ""
        Dim iPos As Integer
        Dim kPos As Integer
        If Len(strLabel) = 0 Then
            Return Now()
        End If
        iPos = strTextToParse.IndexOf(strLabel)
        If iPos < 0 Then
            Return Now()
        Else
            ' now find the end label
            Dim oStr As String = ""
            oStr = strTextToParse
            ' IndexOf is 0-based but Mid is 1-based and rejects a start of 0, so iPos is turned into
            ' the 1-based position of the label.
            iPos = iPos + 1
            ' The search starts one character past the label's 0-based start. If the label is at
            ' index 10, iPos becomes 11. With a line feed at index 25, Mid(oStr, 11, 15) takes
            ' 0-based indexes 10 to 24: the label and its value, ending just before the line feed.
            kPos = oStr.IndexOf(vbLf, iPos)

            If kPos > iPos Then
                oStr = Mid(oStr, iPos, kPos - iPos + 1)
            Else
                ' Without a later line feed, everything from the label to the end of the text is
                ' kept.
                oStr = Mid(oStr, iPos, strTextToParse.Length - iPos + 1)
            End If

            ' first remove the label
            oStr = Replace(oStr, strLabel, "")

            ' now remove CR LF
            oStr = Replace(oStr, vbCr, "")
            ' Removing both characters handles CRLF and bare LF line endings, since a CR before
            ' the LF is inside the Mid slice.
            oStr = Replace(oStr, vbLf, "")

            ' and leading and lagging spaces
            oStr = Trim(oStr)
            ' IsDate and CDate interpret the text using the current culture settings.
            If IsDate(oStr) Then
                Return CDate(oStr)
            Else
                Return Now()
            End If
        End If
L0:
        Exit Function
L1:
        Get_Date_From_Label_Parse = Now()
        Resume L0
    End Function

    ''' <summary>
    ''' Sets sidMyContactsID to a one-element array holding the first contact whose last and first
    ''' names equal the parsed ones, ignoring case. If nothing matches or any step fails, the array
    ''' is left exactly as passed in.
    ''' </summary>
    Private Sub Search_Database_By_First_And_Last_Names(ByVal iUserIndex As Integer,
                                                        ByRef sidMyContactsID() As Guid,
                                                        ByRef Parsing_Fields() As Email_Parsing_Fields)
        Dim oLastNameFieldDesc As Act.Framework.Contacts.ContactFieldDescriptor = Nothing
        Dim strFirstName As String
        Dim strLastName As String
        Dim i As Integer
        Dim oFoundContacts As Act.Framework.Contacts.ContactList
        Dim oFilter() As Act.Framework.IFilterCriteria
        Dim oSortCriteria() As Act.Shared.Collections.SortCriteria
        Try

            oLastNameFieldDesc = ACTFM.Contacts.GetFieldDescriptor("TBL_CONTACT.LASTNAME")
        Catch ex As Exception
            Err.Clear()
            Exit Sub
        End Try
        strFirstName = ""
        strLastName = ""
        Try
            ' Separate LASTNAME and FIRSTNAME entries are used in array order, and later entries
            ' overwrite earlier ones. A FULLNAME entry sets both names and ends the scan, so
            ' entries after it are ignored.
            For i = 0 To UBound(Parsing_Fields)
                Select Case Parsing_Fields(i).strACTFieldID
                    Case "TBL_CONTACT.LASTNAME"
                        strLastName = UCase(Parsing_Fields(i).strResult)
                    Case "TBL_CONTACT.FIRSTNAME"
                        strFirstName = UCase(Parsing_Fields(i).strResult)
                    Case "TBL_CONTACT.FULLNAME"
                        strFirstName = UCase(Get_Firstname(Parsing_Fields(i).strResult))
                        strLastName = UCase(Get_Lastname(Parsing_Fields(i).strResult))
                        Exit For
                End Select
            Next
        Catch ex As Exception
            Err.Clear()
            Exit Sub
        End Try
        ' Results are sorted by last name. The filter narrows them to the parsed last name, but a
        ' Nothing filter fetches all contacts when no last name was parsed.
        oSortCriteria = {New SortCriteria(oLastNameFieldDesc, ListSortDirection.Ascending)}
        Try
            If Len(strLastName) = 0 Then
                oFilter = Nothing
            Else
                oFilter = {New ContactSearchCriteria(oLastNameFieldDesc.ColumnName, strLastName)}
            End If
            oFoundContacts = ACTFM.Contacts.GetContacts(oSortCriteria, oFilter)
            If oFoundContacts.Count = 0 Then Exit Sub
            Dim sFirstName As String
            Dim sLastname As String
            For i = 0 To oFoundContacts.Count - 1
                sFirstName = oFoundContacts(i).FirstName
                sLastname = oFoundContacts(i).LastName
                ' Both sides are uppercased, so the comparison ignores case. An empty parsed first
                ' name only matches a contact whose first name comes back empty.
                If UCase(Check_For_Null_String(sLastname)) = strLastName And UCase(Check_For_Null_String(sFirstName)) = strFirstName Then
                    ReDim sidMyContactsID(0)
                    sidMyContactsID(0) = oFoundContacts(i).ID
                    Exit Sub
                End If
            Next
        Catch ex As Exception
            Err.Clear()
        End Try

    End Sub

    ''' <summary>
    ''' Fills strResult for every entry of Field_Array from strEmailText. The value is the text
    ''' after the entry's search label, cut at its end marker, then cased or de-spaced as
    ''' configured. An empty search label, a missing label or an empty value all yield
    ''' strAct_Default instead.
    ''' </summary>
    Public Sub Scan_Fields_To_Array_From_Text(ByVal strEmailText As String,
                                              ByRef Field_Array() As Email_Parsing_Fields,
                                              strTableName As String)
        Dim i As Integer
        Dim iPos As Integer = 0
        Dim kPos As Integer = 0
        Dim strTextToTest As String
        For i = 0 To UBound(Field_Array)
            If Len(Field_Array(i).strSearchLabel) = 0 Then
                ' no active search label so return default value (if any)
                strTextToTest = ""
            Else
                strTextToTest = strEmailText
                ' look for the first instance of the search label
                iPos = strTextToTest.IndexOf(Field_Array(i).strSearchLabel)
                If iPos < 0 Then
                    ' no label found
                    strTextToTest = ""
                Else
                    ' remove the label and everything preceeding it
                    strTextToTest = Trim(Right(strTextToTest, Len(strTextToTest) - iPos - Len(Field_Array(i).strSearchLabel)))
                    ' now find the end label
                    If Len(Field_Array(i).strEndLabel) = 0 Or Field_Array(i).strEndLabel = "EOL" Then
                        ' this is an end of the line scenario
                        kPos = 0
                        ' An empty end label or "EOL" cuts at the first CR; in the example above
                        ' this leaves "AB12". If no CR exists, the whole remainder is kept.
                        kPos = InStr(1, strTextToTest, ControlChars.Cr)
                        If kPos > 0 Then
                            strTextToTest = Trim(Left(strTextToTest, kPos - 1))
                        End If
                    Else
                        ' "EL10" cuts at the first LF instead, for text whose lines end with LF
                        ' alone. Any other end label is searched for as literal text.
                        If Field_Array(i).strEndLabel = "EL10" Then
                            ' this is an end of the line scenario with \n only
                            kPos = 0
                            kPos = InStr(1, strTextToTest, ControlChars.Lf)
                            If kPos > 0 Then
                                strTextToTest = Trim(Left(strTextToTest, kPos - 1))
                            End If
                        Else
                            kPos = 0
                            ' InStr is 1-based, so kPos - 1 characters are exactly those before
                            ' the end marker.
                            kPos = InStr(1, strTextToTest, Field_Array(i).strEndLabel)
                            If kPos > 0 Then
                                strTextToTest = Trim(Left(strTextToTest, kPos - 1))
                            End If
                        End If
                    End If
                    ' Unrecognised actions leave the text as found. The comparisons are
                    ' case-sensitive, so "lowercase" and "UPPERCASE" must match exactly.
                    Select Case Field_Array(i).strStringActions
                        Case "lowercase"
                            strTextToTest = LCase(strTextToTest)
                        Case "Capitalize"
                            strTextToTest = StrConv(strTextToTest, VbStrConv.ProperCase)
                        Case "UPPERCASE"
                            strTextToTest = UCase(strTextToTest)
                        Case "Remove Spaces"
                            strTextToTest = Replace(strTextToTest, " ", "")
                    End Select
                End If
            End If
            If Len(strTextToTest) = 0 Then
                Field_Array(i).strResult = Field_Array(i).strAct_Default
            Else
                Field_Array(i).strResult = Trim(strTextToTest)
                ' Trim removes only spaces, so tabs are removed separately here.
                Field_Array(i).strResult = Replace(Field_Array(i).strResult, vbTab, "")
            End If
        Next i
        ' In test-parse mode, reports each field ID and its result, one per line, through the
        ' status handler labelled with strTableName.
        If bolParseTestEmail Then
            If Not Field_Array Is Nothing Then
                Dim strViewText As String = ""
                Dim jIndex As Integer
                For jIndex = 0 To UBound(Field_Array)
                    If strViewText.Length = 0 Then
                        strViewText = Field_Array(jIndex).strACTFieldID & ": " & Field_Array(jIndex).strResult & vbCrLf
                    Else
                        strViewText = strViewText & Field_Array(jIndex).strACTFieldID & ": " & Field_Array(jIndex).strResult & vbCrLf
                    End If
                Next
                PCRM_Status_Handling_Module("Field_Array_Result for Table: " & vbCrLf & strTableName & vbCrLf &
                                          "---------------------------" & vbCrLf &
                                          strViewText)
            Else
                PCRM_Status_Handling_Module("Field_Array_Result for Table: " & vbCrLf & strTableName & vbCrLf &
                                         " is empty. " & vbCrLf)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the full .msg path for saving a message under the inbox or sent-items root, in a
    ''' yyyyMM subfolder of its SentOn date. If that folder cannot be created, processing for this
    ''' user is stopped and an empty string is returned. Any other error makes the function return
    ''' Nothing.
    ''' </summary>
    Public Function create_email_pathname_for_torvolio_attach_strategy(ByVal iUserIndex As Integer,
                                                                  ByRef RDOMyEmailItem As Redemption.RDOMail,
                                                                  ByVal bolIsSentItemFolder As Boolean) As String
        Dim strFullPath As String
        Dim strMonthFolder As String
        On Error GoTo L1
        'return that path specification
        Dim strPath As String
        If bolIsSentItemFolder Then
            strPath = User_Database_Settings(iUserIndex).EmailIntegration.strSentItemsRootFolder
        Else
            strPath = User_Database_Settings(iUserIndex).EmailIntegration.strInboxRootFolder
        End If
        strMonthFolder = Format(RDOMyEmailItem.SentOn, "yyyyMM")
        strPath = strPath & "\" & strMonthFolder
        ' make sure that the folder exisits
        If Not System.IO.Directory.Exists(strPath) Then
            On Error Resume Next
            System.IO.Directory.CreateDirectory(strPath)
            If Err.Number <> 0 Then
                PCRM_Status_Handling_Module("Failed to create Month Email Attachment Folder. Err:" & Err.Description & "Processing for user aborted")
                Err.Clear()
                Set_Stop_Processing_This_User(True)
                Return ""
            End If
        End If

        On Error GoTo L1
        Dim dateDateSent As Date
        dateDateSent = RDOMyEmailItem.SentOn
        If bolIsSentItemFolder = False Then
            ' The base name is "inbox" or "sentitems" plus the sent date as yyyyMMddhhmm, so
            ' messages sent in the same minute share a base name.
            strFullPath = strPath & "\inbox" & Format(dateDateSent, "yyyyMMddhhmm")
        Else
            strFullPath = strPath & "\sentitems" & Format(dateDateSent, "yyyyMMddhhmm")
        End If
        ' On a clash, the smallest unused counter from 0 is appended. If base.msg and base0.msg
        ' exist, the result is base1.msg. The file is not created here, so two calls before either
        ' file is saved return the same path.
        If System.IO.File.Exists(strFullPath & ".msg") Then
            Dim iCounter As Integer = 0
            While System.IO.File.Exists(strFullPath & CStr(iCounter) & ".msg")
                iCounter = iCounter + 1
            End While
            strFullPath = strFullPath & CStr(iCounter)
        End If
        create_email_pathname_for_torvolio_attach_strategy = strFullPath & ".msg"
L0:
        Exit Function
L1:
        Resume L0
    End Function

    ''' <summary>
    ''' Advances the round-robin marker to the entry after the one flagged bolLastProcessed,
    ''' wrapping from the last index to 0, and returns the new index. With three entries and index 2
    ''' flagged, index 2 is cleared, index 0 is set and 0 is returned. When none is flagged, entry 0
    ''' is flagged and returned.
    ''' </summary>
    Public Function Get_Next_Round_Robin_Entry(ByVal iUserIndex As Integer) As Integer
        Dim i As Integer
        Dim iCnt As Integer = UBound(User_Database_Settings(iUserIndex).EmailIntegration.Round_Robin_Users)
        For i = 0 To iCnt
            If User_Database_Settings(iUserIndex).EmailIntegration.Round_Robin_Users(i).bolLastProcessed Then
                If i < UBound(User_Database_Settings(iUserIndex).EmailIntegration.Round_Robin_Users) Then
                    Get_Next_Round_Robin_Entry = i + 1
                    User_Database_Settings(iUserIndex).EmailIntegration.Round_Robin_Users(i).bolLastProcessed = False
                    User_Database_Settings(iUserIndex).EmailIntegration.Round_Robin_Users(i + 1).bolLastProcessed = True
                    Exit Function
                Else
                    Get_Next_Round_Robin_Entry = 0
                    User_Database_Settings(iUserIndex).EmailIntegration.Round_Robin_Users(i).bolLastProcessed = False
                    User_Database_Settings(iUserIndex).EmailIntegration.Round_Robin_Users(0).bolLastProcessed = True
                    Exit Function
                End If
            End If
        Next
        Get_Next_Round_Robin_Entry = 0
        User_Database_Settings(iUserIndex).EmailIntegration.Round_Robin_Users(0).bolLastProcessed = True
    End Function

    ''' <summary>
    ''' Returns the index of the first owner-assignment rule whose conditions the parsed ownership
    ''' field satisfies, or -1 when none does. The field value is the strResult of the parsing field
    ''' whose ID equals strFormParseOwnershipFieldID. It stays Nothing if no such field exists.
    ''' </summary>
    Public Function Get_Ownership_Array_Index(ByVal iUserIndex As Integer) As Integer
        Dim i As Integer
        Dim strVal As String
        Dim vField As Object = Nothing
        Dim vOperant1 As Object = Nothing
        Dim vOperant2 As Object = Nothing
        Dim bolMeetsOp1Condition As Boolean
        Dim bolMeetsOp2Condition As Boolean
        For i = 0 To UBound(User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields)
            If User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(i).strACTFieldID = User_Database_Settings(iUserIndex).EmailIntegration.strFormParseOwnershipFieldID Then
                strVal = User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(i).strResult
                ' Numeric text is compared as a number, so "250" is greater than "100", rather
                ' than being compared by characters.
                If IsNumeric(strVal) Then
                    vField = Val(strVal)
                Else
                    vField = strVal
                End If
                Exit For
            End If
        Next
        bolMeetsOp1Condition = False
        bolMeetsOp2Condition = False

        ' now perform the comparison operations
        For i = 0 To UBound(User_Database_Settings(iUserIndex).EmailIntegration.Owner_Assignments)
            vOperant2 = Nothing
            ' Rule values are converted to the same kind as the field. For example, field "250"
            ' with rule "> 100" and "<= 500" matches, because 250 > 100 and 250 <= 500.
            If IsNumeric(vField) Then
                Try
                    vOperant1 = Val(User_Database_Settings(iUserIndex).EmailIntegration.Owner_Assignments(i).strOperand1Value)
                Catch ex As Exception
                    Err.Clear()
                    Return -1
                End Try
                If Len(User_Database_Settings(iUserIndex).EmailIntegration.Owner_Assignments(i).strOperand2Value) > 0 Then
                    Try
                        vOperant2 = Val(User_Database_Settings(iUserIndex).EmailIntegration.Owner_Assignments(i).strOperand2Value)
                    Catch ex As Exception
                        Err.Clear()
                        vOperant2 = Nothing
                    End Try
                End If
            Else
                vOperant1 = User_Database_Settings(iUserIndex).EmailIntegration.Owner_Assignments(i).strOperand1Value
                If Len(User_Database_Settings(iUserIndex).EmailIntegration.Owner_Assignments(i).strOperand2Value) > 0 Then
                    vOperant2 = User_Database_Settings(iUserIndex).EmailIntegration.Owner_Assignments(i).strOperand2Value
                End If
            End If
            bolMeetsOp1Condition = False
            bolMeetsOp2Condition = False
            ' "=>" is the spelling used for greater-or-equal. "in" means the rule value appears
            ' inside the field text, so "North" is in "North Region". An operator not listed here
            ' leaves the first condition unmet.
            Select Case User_Database_Settings(iUserIndex).EmailIntegration.Owner_Assignments(i).strOperand1
                Case ">"
                    If vField > vOperant1 Then bolMeetsOp1Condition = True
                Case "=>"
                    If vField >= vOperant1 Then bolMeetsOp1Condition = True
                Case "="
                    If vField = vOperant1 Then bolMeetsOp1Condition = True
                Case "<"
                    If vField < vOperant1 Then bolMeetsOp1Condition = True
                Case "<="
                    If vField <= vOperant1 Then bolMeetsOp1Condition = True
                Case "in"
                    If CStr(vField).IndexOf(CStr(vOperant1)) > -1 Then bolMeetsOp1Condition = True
                Case "not in"
                    If CStr(vField).IndexOf(CStr(vOperant1)) = -1 Then bolMeetsOp1Condition = True
                Case "isEmpty"
                    If Len(vField) = 0 Then bolMeetsOp1Condition = True
            End Select
            ' A rule with no second value is decided by its first condition alone.
            If vOperant2 Is Nothing Then
                ' A rule without a second value has only its first condition.
                bolMeetsOp2Condition = True
            Else
                Select Case User_Database_Settings(iUserIndex).EmailIntegration.Owner_Assignments(i).strOperand2
                    Case ">"
                        If vField > vOperant2 Then bolMeetsOp2Condition = True
                    Case "=>"
                        If vField >= vOperant2 Then bolMeetsOp2Condition = True
                    Case "="
                        If vField = vOperant2 Then bolMeetsOp2Condition = True
                    Case "<"
                        If vField < vOperant2 Then bolMeetsOp2Condition = True
                    Case "<="
                        If vField <= vOperant2 Then bolMeetsOp2Condition = True
                    Case "in"
                        If CStr(vField).IndexOf(CStr(vOperant2)) > -1 Then bolMeetsOp2Condition = True
                    Case "not in"
                        If CStr(vField).IndexOf(CStr(vOperant2)) = -1 Then bolMeetsOp2Condition = True
                    Case "isEmpty"
                        If Len(vField) = 0 Then bolMeetsOp2Condition = True
                    ' A blank second operator counts as met even when a second value is present.
                    Case Else
                        If Len(User_Database_Settings(iUserIndex).EmailIntegration.Owner_Assignments(i).strOperand2) = 0 Then bolMeetsOp2Condition = True
                End Select
            End If
            ' Rules are checked in array order and the first match wins, so order in
            ' Owner_Assignments decides between overlapping rules.
            If bolMeetsOp1Condition And bolMeetsOp2Condition Then
                Return i
            End If
        Next
        Return -1
    End Function

End Module
