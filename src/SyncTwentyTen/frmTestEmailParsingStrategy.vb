' Lets the user try an email parsing setup against real mail. Emails from the inbox folder
' configured on frmMainInterface are listed through a Redemption RDO session and filtered by sent
' date and by a subject, sender or recipient match rule. The selected email's body becomes the
' sample text. Button1 parses that sample with the start and end labels held in the main form's
' contact and opportunity field lists, and shows the results together with the opportunity and
' activity settings that would apply. Most settings are read from and written back to
' frmMainInterface controls, so edits here change the main configuration directly.
' bolFirstTimeTest keeps change handlers from relisting while Load fills the controls,
' bolStopListing lets the Stop button end a listing, and lstCurrentItem remembers the highlighted
' email used by the copy and open actions.
Imports Act.Shared.Collections

Public Class frmTestEmailParsingStrategy
    Private bolTestEmailChanged As Boolean = False
    ''' <summary>
    ''' True while Load fills the controls. The date, match field and match text handlers check it
    ''' and skip relisting until Load sets it back to False at its end.
    ''' </summary>
    Public bolFirstTimeTest As Boolean = True
    ''' <summary>
    ''' Set by the Stop button. The listing loop only sees it at the DoEvents call made every tenth
    ''' item, and the listing resets it to False before and after the loop.
    ''' </summary>
    Private bolStopListing As Boolean
    ''' <summary>
    ''' The email row painted as selected. The copy-to-match menu items and Button3 read from it,
    ''' and they do nothing or warn while it is Nothing.
    ''' </summary>
    Private lstCurrentItem As ListViewItem

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Every change to the sample is mirrored to the main form and marks its settings as changed.
    ''' That includes the change Load makes when it copies the saved text in and the one made when
    ''' an email is picked.
    ''' </summary>
    Private Sub txtEmailSample_TextChanged(sender As Object, e As EventArgs) Handles txtEmailSample.TextChanged

        frmMainInterface.txtTestEmailText.Text = txtEmailSample.Text
        frmMainInterface.bolUserSettingsChanged = True
    End Sub

    Private Sub frmTestEmailParsingStrategy_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim strACTFields() As String
        Dim intCounter As Integer

        ' Set before any control is filled so that the handlers fired by the assignments below do
        ' not start a listing of their own.
        bolFirstTimeTest = True

        txtEmailSample.Text = frmMainInterface.txtTestEmailText.Text

        'Fill up the menu
        ReDim strACTFields(0 To frmMainInterface.ListFieldsToConvert.Items.Count - 1)
        For intCounter = 0 To frmMainInterface.ListFieldsToConvert.Items.Count - 1
            strACTFields(intCounter) = frmMainInterface.ListFieldsToConvert.Items(intCounter).Text
        Next

        Array.Sort(strACTFields)
        For intCounter = 0 To UBound(strACTFields)
            ContactFieldsToolStripMenuItem.DropDownItems.Add(strACTFields(intCounter))
        Next

        ' The opportunity menu is filled the same way from the main form's opportunity field list.
        ReDim strACTFields(0 To frmMainInterface.ListOpportunityFields.Items.Count - 1)
        For intCounter = 0 To frmMainInterface.ListOpportunityFields.Items.Count - 1
            strACTFields(intCounter) = frmMainInterface.ListOpportunityFields.Items(intCounter).Text
        Next

        Array.Sort(strACTFields)
        For intCounter = 0 To UBound(strACTFields)
            OpportunityFieldsToolStripMenuItem.DropDownItems.Add(strACTFields(intCounter))
        Next

        ' These three labels only report the main form's enable flags. Button1 reads the same
        ' check boxes when it builds the results.
        If frmMainInterface.chkFormScheduleAnActivity.Checked = True Then
            lblActivityCreationStatus.Text = "Activity Creation for New Contact: Enabled."
        Else
            lblActivityCreationStatus.Text = "Activity Creation for New Contact: Disabled."
        End If

        If frmMainInterface.chkformscheduleopportunity.Checked = True Then
            lblOpportunityCreationStatus.Text = "Opportunity Creation for New Contact: Enabled."
        Else
            lblOpportunityCreationStatus.Text = "Opportunity Creation for New Contact: Disabled."
        End If

        If frmMainInterface.chkformAttachScheduleActivity.Checked = True Then
            lblParseActivityCreationUpdateContact.Text = "Activity Creation for Contact Update: Enabled."
        Else
            lblParseActivityCreationUpdateContact.Text = "Activity Creation for Contact Update: Disabled."
        End If

        ' Setting the date fires DateFilter_ValueChanged, which only writes the date back here
        ' because bolFirstTimeTest is still True.
        DateFilter.Value = frmMainInterface.dEmailIntegrationStartDate.Value
        ' The form is shown and pending events are processed before the listing starts, so the
        ' window paints first while a large folder is read.
        Me.Show()
        btnStopEmailListing.Focus()
        Application.DoEvents()
        Display_Inbox_Email_For_Test_Parsing()

        ' lstCurrentItem is set before the item is selected, so SelectedIndexChanged takes its
        ' repaint branch, highlights the first email and loads its body into the sample.
        If ListEmails.Items.Count > 0 Then
            lstCurrentItem = ListEmails.Items.Item(0)
            lstCurrentItem.Selected = True
        End If

        ' Only from this point may later changes to the date or match controls relist the emails.
        bolFirstTimeTest = False
    End Sub

    ''' <summary>
    ''' Rebuilds ListEmails from the configured inbox folder. It opens the RDO session with the main
    ''' form's connection settings, restricts the folder to mail sent after DateFilter and applies
    ''' the match rule to each message. Each kept message gets a row with subject, received time,
    ''' SMTP sender and To columns, and its EntryID as Tag. Load, the refresh button, the date and
    ''' match handlers and the copy menu items all call it, and each call clears the list first.
    ''' </summary>
    Public Sub Display_Inbox_Email_For_Test_Parsing()
        Dim rdoActivities As Redemption.RDOFolder
        Dim strEntryID As String
        Dim strStoreID As String
        Dim i As Integer
        Dim lngTotalItemCount As Integer
        Dim myActivityItems As Redemption.RDOItems
        Dim rdoEmail As Redemption.RDOMail
        Dim lviEmail As ListViewItem
        Dim strIdentifierMatch As String
        Dim strSubjectLineMatch As String

        ' A failed session ends the call with a message worded for Outlook or for Exchange, and
        ' the current list is left as it was.
        If Start_RDO_Session(frmMainInterface.txtOutlookProfile.Text, frmMainInterface.txtUserProfilePassword.Text, frmMainInterface.txtExchangeMailbox.Text, frmMainInterface.txtExchangeServerName.Text, frmMainInterface.txtExchangePassword.Text, frmMainInterface.ComboOutlookOrExchange.SelectedIndex) = False Then
            If frmMainInterface.ComboOutlookOrExchange.Text = "Outlook" Then
                MsgBox("Failed to Start Outlook. Either Outlook is not installed or your messaging libraries are not functioning. For more details on this error, refer to the processing log.")
            Else
                MsgBox("Failed to Start the Exchange Connector. This could be caused by one of the reasons below:" + vbCrLf + _
                       "    1- Your messaging (MAPI) libraries are not functioning." + vbCrLf + _
                       "    2- The Exchange Mailbox does not exist." + vbCrLf + _
                       "    3- You do not have permissions to access Exchange." + vbCrLf + vbCrLf + _
                       "Please use the test mechanism to ensure that you can successfully access the Exchange mailbox and then set all the correct permissions.")
            End If

            Exit Sub
        End If

        'Get the inbox folder
        strEntryID = frmMainInterface.txtEmailInboxEntryID.Text
        strStoreID = frmMainInterface.txtEmailInboxStoreID.Text
        ' From here on, errors in this procedure resume at the next statement instead of stopping
        ' it. Only the folder lookup and the item fetch check Err explicitly.
        On Error Resume Next
        rdoActivities = RDOSession.GetFolderFromID(strEntryID, strStoreID)

        If Err.Number <> 0 Then
            MsgBox("Failed to retrieve emails from the inbox folder")
            Err.Clear()
            Exit Sub
        End If

        'Restrict to messages sent after our required date 
        myActivityItems = rdoActivities.Items.Restrict("[SentOn] > '" & Format(DateFilter.Value, "yyyy-MM-dd HH:mm") & "'")

        ' This count is taken from the unrestricted folder. The progress text therefore shows the
        ' loop position against the folder's total, not the filtered total.
        lngTotalItemCount = rdoActivities.Items.Count
        bolStopListing = False
        ListEmails.Items.Clear()
        ' The Stop button is visible only while the loop below runs.
        btnStopEmailListing.Visible = True

        ' Item indexes run from 1 to Count of the restricted collection.
        For i = 1 To myActivityItems.Count
            ' Runs for every item whose index is a multiple of 10, before any filtering. The
            ' DoEvents here is the only point during listing where a click on the Stop button gets
            ' processed.
            If i Mod 10 = 0 Then
                ToolStripStatusLabel1.Text = "Listing Emails. " & CStr(i) & " out of " & CStr(lngTotalItemCount)
                Application.DoEvents()

                If bolStopListing = True Then
                    MsgBox("Email Listing Stopped.")
                    Exit For
                End If
            End If

            ' An item that cannot be fetched is skipped instead of ending the listing.
            On Error Resume Next
            rdoEmail = myActivityItems.Item(i)

            If Err.Number <> 0 Then
                Err.Clear()
                Continue For
            End If

            ' This form's match field combo picks the value to compare: 0 subject, 1 SMTP sender,
            ' 2 To. The value is upper-cased and trimmed, and it stays empty when this form's
            ' match box is empty.
            strSubjectLineMatch = ""

            If txtSubjectLineMatch.Text.Length <> 0 Then

                Select Case ComboEmailMatchField.SelectedIndex
                    Case 0
                        strSubjectLineMatch = UCase(Trim(rdoEmail.Subject))
                    Case 1
                        strSubjectLineMatch = UCase(Trim(Get_SMTP_Email_From_Address_From_Email(rdoEmail)))
                    Case 2
                        strSubjectLineMatch = UCase(Trim(rdoEmail.To))
                End Select

            End If

            ' The match value comes from the main form's copy of the match text and the rule from
            ' its strategy combo. Both sides are upper-cased, so matching ignores case.
            strIdentifierMatch = UCase(Trim(frmMainInterface.txtSubjectLineMatch.Text))

            ' Example with identifier ORDER and subject RE: ORDER 12: Equal skips the email, Start
            ' skips it because Left gives RE: O, and In keeps it. A strategy text other than these
            ' three keeps every email.
            Select Case frmMainInterface.ComboSubjectMatchStrategy.Text
                Case "Equal"
                    If (strIdentifierMatch <> strSubjectLineMatch) Then Continue For

                Case "In"
                    If (strSubjectLineMatch.IndexOf(strIdentifierMatch) < 0) Then Continue For

                Case "Start"
                    If (Strings.Left(strSubjectLineMatch, strIdentifierMatch.Length) <> strIdentifierMatch) Then Continue For

            End Select

            'We are good to go
            lviEmail = ListEmails.Items.Add(rdoEmail.Subject)
            lviEmail.SubItems.Add(rdoEmail.ReceivedTime)
            lviEmail.SubItems.Add(Get_SMTP_Email_From_Address_From_Email(rdoEmail))
            lviEmail.SubItems.Add(rdoEmail.To)
            lviEmail.Tag = rdoEmail.EntryID

        Next

        bolStopListing = False
        btnStopEmailListing.Visible = False

        ' Without a custom sorter the list is ordered by item text, which is the subject. After a
        ' column click, the comparer set there is used instead.
        ListEmails.Sorting = SortOrder.Ascending
        ListEmails.Sort()

        ToolStripStatusLabel1.Text = ""
    End Sub

    ''' <summary>
    ''' Builds one Email_Parsing_Parameter per mapped row of ListACTFieldMatch (contact) and
    ''' ListOpportunityFields (opportunity), parses the sample text with each one, and writes a
    ''' report into txtParseResult. The report covers the parsed values and the main form's
    ''' opportunity and activity settings. Nothing is written back to the main form.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim myEmailParsingFields() As Email_Parsing_Parameter = Nothing
        Dim lstCurrentItem As ListViewItem
        Dim strParsedText As String
        Dim i As Integer
        Dim iEndPosition As Integer
        Dim delimit As Integer
        Dim strResultsText As String
        Dim strContactFields As String
        Dim strOpportunityFields As String
        Dim strIndividualActivityFields As String

        'Loop through fields and create a mapping array
        For Each lstCurrentItem In frmMainInterface.ListACTFieldMatch.Items

            ' A row is used when it has a start label or a default. Rows with neither are left out
            ' of the parse.
            If Len(lstCurrentItem.SubItems(1).Text) = 0 AndAlso Len(lstCurrentItem.SubItems(4).Text) = 0 Then
                Continue For
            End If

            ' The array grows by one element per kept row, so it stays Nothing when no row
            ' qualifies, which is checked further down.
            If myEmailParsingFields Is Nothing Then
                ReDim myEmailParsingFields(0 To 0)
            Else
                ReDim Preserve myEmailParsingFields(0 To UBound(myEmailParsingFields) + 1)
            End If

            myEmailParsingFields(UBound(myEmailParsingFields)).strActFieldID = lstCurrentItem.Tag
            myEmailParsingFields(UBound(myEmailParsingFields)).strActFieldName = lstCurrentItem.Text
            myEmailParsingFields(UBound(myEmailParsingFields)).strStartLabel = lstCurrentItem.SubItems(1).Text
            myEmailParsingFields(UBound(myEmailParsingFields)).strEndLabel = lstCurrentItem.SubItems(2).Text
            myEmailParsingFields(UBound(myEmailParsingFields)).strStringAction = lstCurrentItem.SubItems(3).Text
            myEmailParsingFields(UBound(myEmailParsingFields)).strActDefault = lstCurrentItem.SubItems(4).Text
            ' Only the text YES, in any letter case, marks the field as a note.
            If UCase(lstCurrentItem.SubItems(5).Text) = "YES" Then
                myEmailParsingFields(UBound(myEmailParsingFields)).bolAddAsNote = True
            Else
                myEmailParsingFields(UBound(myEmailParsingFields)).bolAddAsNote = False
            End If

            myEmailParsingFields(UBound(myEmailParsingFields)).iTable = Email_Parsing_Table.Contact

        Next

        'Repeat the process for opportunity fields
        For Each lstCurrentItem In frmMainInterface.ListOpportunityFields.Items

            If Len(lstCurrentItem.SubItems(1).Text) = 0 AndAlso Len(lstCurrentItem.SubItems(4).Text) = 0 Then
                Continue For
            End If

            If myEmailParsingFields Is Nothing Then
                ReDim myEmailParsingFields(0 To 0)
            Else
                ReDim Preserve myEmailParsingFields(0 To UBound(myEmailParsingFields) + 1)
            End If

            myEmailParsingFields(UBound(myEmailParsingFields)).strActFieldID = lstCurrentItem.Tag
            myEmailParsingFields(UBound(myEmailParsingFields)).strActFieldName = lstCurrentItem.Text
            myEmailParsingFields(UBound(myEmailParsingFields)).strStartLabel = lstCurrentItem.SubItems(1).Text
            myEmailParsingFields(UBound(myEmailParsingFields)).strEndLabel = lstCurrentItem.SubItems(2).Text
            myEmailParsingFields(UBound(myEmailParsingFields)).strStringAction = lstCurrentItem.SubItems(3).Text
            myEmailParsingFields(UBound(myEmailParsingFields)).strActDefault = lstCurrentItem.SubItems(4).Text

            If UCase(lstCurrentItem.SubItems(5).Text) = "YES" Then
                myEmailParsingFields(UBound(myEmailParsingFields)).bolAddAsNote = True
            Else
                myEmailParsingFields(UBound(myEmailParsingFields)).bolAddAsNote = False
            End If

            myEmailParsingFields(UBound(myEmailParsingFields)).iTable = Email_Parsing_Table.Opportunity

        Next

        ' From here on an error shows a message and leaves txtParseResult with its previous text.
        On Error GoTo errHandler

        If myEmailParsingFields Is Nothing Then
            MsgBox("There are no fields and labels to parse.")
            Return
        End If

        'Now parse each field
        For i = 0 To UBound(myEmailParsingFields)
            ' A row with no start label only supplies its default value.
            If Len(myEmailParsingFields(i).strStartLabel) = 0 Then
                strParsedText = ""
            Else
                strParsedText = txtEmailSample.Text
                ' The first occurrence of the start label is used, matched with case.
                delimit = strParsedText.IndexOf(myEmailParsingFields(i).strStartLabel)

                If delimit < 0 Then
                    strParsedText = ""
                Else
                    ' Keeps the text after the label. Example: sample 'City: Springfield' CR LF
                    ' 'Zip: 12345' with label 'City:' gives delimit 0, so everything after the 5
                    ' label characters is kept and trimmed to 'Springfield' CR LF 'Zip: 12345'.
                    ' The EOL rule below then finds the CR at position 12 and keeps 'Springfield'.
                    strParsedText = Trim(Strings.Right(strParsedText, Len(strParsedText) - delimit - Len(myEmailParsingFields(i).strStartLabel)))

                    ' An empty end label or EOL ends the value at the first carriage return, EL10
                    ' at the first line feed, and any other text at its own first occurrence. When
                    ' the end marker is not found, the rest of the email is kept.
                    If (Len(myEmailParsingFields(i).strEndLabel) = 0) Or (myEmailParsingFields(i).strEndLabel = "EOL") Then
                        iEndPosition = 0
                        iEndPosition = InStr(1, strParsedText, vbCr)

                        If iEndPosition > 0 Then
                            strParsedText = Trim(Strings.Left(strParsedText, iEndPosition - 1))
                        End If

                    ElseIf myEmailParsingFields(i).strEndLabel = "EL10" Then
                        iEndPosition = 0
                        iEndPosition = InStr(1, strParsedText, vbLf)

                        If iEndPosition > 0 Then
                            strParsedText = Trim(Strings.Left(strParsedText, iEndPosition - 1))
                        End If

                    Else
                        iEndPosition = 0
                        iEndPosition = InStr(1, strParsedText, myEmailParsingFields(i).strEndLabel)

                        If iEndPosition > 0 Then
                            strParsedText = Trim(Strings.Left(strParsedText, iEndPosition - 1))
                        End If
                    End If

                    'Apply the string action
                    Select Case myEmailParsingFields(i).strStringAction
                        Case "lowercase"
                            strParsedText = LCase(strParsedText)

                        Case "Capitalize"
                            strParsedText = Convert_To_Capital(strParsedText)

                        Case "UPPERCASE"
                            strParsedText = UCase(strParsedText)

                        Case "Remove Spaces"
                            strParsedText = Replace(strParsedText, " ", "")

                    End Select

                End If
            End If

            ' An empty result, whether from a missing label or an empty value, falls back to the
            ' default. The string action is not applied to the default.
            If Len(strParsedText) = 0 Then
                myEmailParsingFields(i).strParseResult = myEmailParsingFields(i).strActDefault
            Else
                ' Trim removes spaces only, so tabs are stripped separately.
                myEmailParsingFields(i).strParseResult = Trim(strParsedText)
                myEmailParsingFields(i).strParseResult = Replace(myEmailParsingFields(i).strParseResult, vbTab, "")
            End If
        Next

        'Delimit all in strResultsText
        strResultsText = ""
        strContactFields = ""
        strOpportunityFields = ""
        strIndividualActivityFields = ""

        ' Contact fields are listed in mapping order. Note fields carry **NOTE** after the name.
        For i = 0 To UBound(myEmailParsingFields)
            If myEmailParsingFields(i).iTable = Email_Parsing_Table.Contact Then
                If myEmailParsingFields(i).bolAddAsNote = False Then
                    strContactFields = strContactFields & myEmailParsingFields(i).strActFieldName & " = " & myEmailParsingFields(i).strParseResult & vbCrLf
                Else
                    strContactFields = strContactFields & myEmailParsingFields(i).strActFieldName & "**NOTE** = " & myEmailParsingFields(i).strParseResult & vbCrLf
                End If
            End If
        Next

        If Len(strContactFields) > 0 Then strResultsText = "*** CONTACT FIELDS ***" & vbCrLf & strContactFields

        For i = 0 To UBound(myEmailParsingFields)
            If myEmailParsingFields(i).iTable = Email_Parsing_Table.Opportunity Then
                If myEmailParsingFields(i).bolAddAsNote = False Then
                    strOpportunityFields = strOpportunityFields & myEmailParsingFields(i).strActFieldName & " = " & myEmailParsingFields(i).strParseResult & vbCrLf
                Else
                    strOpportunityFields = strOpportunityFields & myEmailParsingFields(i).strActFieldName & "**NOTE** = " & myEmailParsingFields(i).strParseResult & vbCrLf
                End If
            End If
        Next

        ' The opportunity header is preceded by blank lines only when a contact section came
        ' first.
        If Len(strOpportunityFields) > 0 Then
            If Len(strResultsText) > 0 Then
                strResultsText = strResultsText & vbCrLf & vbCrLf & "*** OPPORTUNITY FIELDS SCANNED***" & vbCrLf & strOpportunityFields
            Else
                strResultsText = "*** OPPORTUNITY FIELDS SCANNED ***" & vbCrLf & strOpportunityFields
            End If
        End If

        ' When opportunity creation is enabled, the report lists the main form's opportunity
        ' settings and its nine extra field slots. Each slot value goes through
        ' Get_Opportunity_Field_Value, so a ~ shows the parsed value.
        If frmMainInterface.chkformscheduleopportunity.Checked = True Then
            strIndividualActivityFields = "Opportunity Name: " & frmMainInterface.txtformOpportunityName.Text & vbCrLf & _
        "Opportunity Open Date: " & frmMainInterface.ComboformOpportunityStartOption.Text & vbCrLf & _
       "Opportunity Process: " & frmMainInterface.ComboFormOpportunityProcess.Text & vbCrLf & _
        "Opportunity Stage: " & frmMainInterface.ComboFormOpportunityStage.Text & vbCrLf & _
        "Opportunity Readon: " & frmMainInterface.ComboFormOpportunityReason.Text & vbCrLf & _
        "Opportunity Probability: " & frmMainInterface.txtParseOpportunityNewProbability.Text & vbCrLf & _
       "Opportunity Product: " & frmMainInterface.ComboFormOpportunityProduct.Text & vbCrLf & _
       "Opportunity Quantity: " & frmMainInterface.txtformOpportunityQuantity.Text & vbCrLf & _
       "Opportunity Field: " & frmMainInterface.ComboOpportunityField1_New.Text & " = " & Get_Opportunity_Field_Value(frmMainInterface.ComboOpportunityField1_New.Text, frmMainInterface.txtOpportunityField1_New_Value.Text, myEmailParsingFields) & vbCrLf & _
      "Opportunity Field: " & frmMainInterface.ComboOpportunityField2_New.Text & " = " & Get_Opportunity_Field_Value(frmMainInterface.ComboOpportunityField2_New.Text, frmMainInterface.txtOpportunityField2_New_Value.Text, myEmailParsingFields) & vbCrLf & _
      "Opportunity Field: " & frmMainInterface.ComboOpportunityField3_New.Text & " = " & Get_Opportunity_Field_Value(frmMainInterface.ComboOpportunityField3_New.Text, frmMainInterface.txtOpportunityField3_New_Value.Text, myEmailParsingFields) & vbCrLf & _
      "Opportunity Field: " & frmMainInterface.ComboOpportunityField4_New.Text & " = " & Get_Opportunity_Field_Value(frmMainInterface.ComboOpportunityField4_New.Text, frmMainInterface.txtOpportunityField4_New_Value.Text, myEmailParsingFields) & vbCrLf & _
      "Opportunity Field: " & frmMainInterface.ComboOpportunityField5_New.Text & " = " & Get_Opportunity_Field_Value(frmMainInterface.ComboOpportunityField5_New.Text, frmMainInterface.txtOpportunityField5_New_Value.Text, myEmailParsingFields) & vbCrLf & _
     "Opportunity Field: " & frmMainInterface.ComboOpportunityField6_New.Text & " = " & Get_Opportunity_Field_Value(frmMainInterface.ComboOpportunityField6_New.Text, frmMainInterface.txtOpportunityField6_New_Value.Text, myEmailParsingFields) & vbCrLf & _
     "Opportunity Field: " & frmMainInterface.ComboOpportunityField7_New.Text & " = " & Get_Opportunity_Field_Value(frmMainInterface.ComboOpportunityField7_New.Text, frmMainInterface.txtOpportunityField7_New_Value.Text, myEmailParsingFields) & vbCrLf & _
     "Opportunity Field: " & frmMainInterface.ComboOpportunityField8_New.Text & " = " & Get_Opportunity_Field_Value(frmMainInterface.ComboOpportunityField8_New.Text, frmMainInterface.txtOpportunityField8_New_Value.Text, myEmailParsingFields) & vbCrLf & _
     "Opportunity Field: " & frmMainInterface.ComboOpportunityField9_New.Text & " = " & Get_Opportunity_Field_Value(frmMainInterface.ComboOpportunityField9_New.Text, frmMainInterface.txtOpportunityField9_New_Value.Text, myEmailParsingFields) & vbCrLf
            strResultsText = strResultsText & vbCrLf & "*** OPPORTUNITY CREATED FOR NEW CONTACT ***" & vbCrLf & strIndividualActivityFields & vbCrLf
        Else
            strResultsText = strResultsText & vbCrLf & "*** OPPORTUNITY CREATION DISABLED ***" & vbCrLf
        End If

        ' For new-contact activities, option index 4 of the start-date combo means the start date
        ' is parsed from the sample using the label in the offset box. Any other option is
        ' reported as a static setting.
        If frmMainInterface.chkFormScheduleAnActivity.Checked = True Then
            Dim strDateLabelParse As String = ""

            'Check if we need to parse a date for starting the activities in EF Field
            If frmMainInterface.ComboFormParseActivityStartDateNewOptions.SelectedIndex = 4 Then
                If frmMainInterface.txtParseActivityNewOffset.Text.Length > 0 Then
                    Dim myDate As String = Get_Date_From_Label_Parse(frmMainInterface.txtParseActivityNewOffset.Text, txtEmailSample.Text)

                    ' The parsed text must be accepted by IsDate. The end date is then the start
                    ' plus the configured hours, and Val turns a non-numeric hours box into 0.
                    If IsDate(myDate) = True Then
                        strDateLabelParse = vbCrLf & vbCrLf & "*** NEW CONTACT ACTIVITY SCHEDULE FIELD ***Date Validation: Passed" & vbCrLf & _
                          "Start Date: " & myDate & vbCrLf
                        strDateLabelParse = strDateLabelParse & "End Date: " & DateAdd(DateInterval.Hour, Val(frmMainInterface.txtParseActivityNewEndDateHoursAdd.Text), CDate(myDate)) & vbCrLf
                    Else
                        strDateLabelParse = vbCrLf & vbCrLf & "*** NEW CONTACT ACTIVITY SCHEDULE FIELD ***Date Validation: FAILED" & vbCrLf & _
                          "Start Date: NOTHING " & vbCrLf
                    End If
                Else
                    strDateLabelParse = vbCrLf & vbCrLf & "*** NEW CONTACT ACTIVITY SCHEDULE FIELD ***Date Validation: FAILED" & vbCrLf & _
                         "Start Date: NOTHING " & vbCrLf
                End If
            Else
                strDateLabelParse = vbCrLf & vbCrLf & "*** NEW CONTACT ACTIVITY SCHEDULE FIELD ***Date From Static Setting: " & frmMainInterface.ComboFormParseActivityStartDateNewOptions.Text & vbCrLf
            End If

            strIndividualActivityFields = strDateLabelParse & "Activity Type: " & frmMainInterface.ComboformNewContactActivity.Text & vbCrLf & _
            "End Date (hours after Start Date): " & frmMainInterface.txtParseActivityNewEndDateHoursAdd.Text & vbCrLf & _
           "Regarding: " & frmMainInterface.txtformNewContactActivityRegarding.Text & vbCrLf & _
           "Details: " & frmMainInterface.txtParseDetails_NewContact.Text & vbCrLf & _
           "Priority: " & frmMainInterface.ComboParsePriority_NewContact.Text & vbCrLf & _
            "Ring Alarm: " & CStr(frmMainInterface.chkParseActivityNew_Alarm.Checked)
            strResultsText = strResultsText & strIndividualActivityFields
        Else
            strResultsText = strResultsText & vbCrLf & vbCrLf & "*** NEW CONTACT ACTIVITY SCHEDULE ***" & _
                "ACTIVITY SCHEDULING FOR NEW CONTACTS IS DISABLED " & vbCrLf
        End If

        ' Mirrors the block above for activities on contact updates, using the update-side
        ' controls.
        If frmMainInterface.chkformAttachScheduleActivity.Checked = True Then
            Dim strDateLabelParse As String = ""

            'Check if we need to parse a date for starting the activities in EF Field
            If frmMainInterface.ComboFormParseActivityStartDateUpdateOptions.SelectedIndex = 4 Then
                If frmMainInterface.txtParseActivityUpdateOffset.Text.Length > 0 Then
                    Dim myDate As String = Get_Date_From_Label_Parse(frmMainInterface.txtParseActivityUpdateOffset.Text, txtEmailSample.Text)

                    If IsDate(myDate) = True Then
                        strDateLabelParse = vbCrLf & vbCrLf & "*** UPDATE CONTACT ACTIVITY SCHEDULE FIELD ***Date Validation: Passed" & vbCrLf & _
                        "Start Date: " & myDate & vbCrLf
                        strDateLabelParse = strDateLabelParse & "End Date: " & DateAdd(DateInterval.Hour, Val(frmMainInterface.txtParseActivityUpdateEndDateHoursAdd.Text), CDate(myDate)) & vbCrLf
                    Else
                        strDateLabelParse = vbCrLf & vbCrLf & "*** UPDATE CONTACT ACTIVITY SCHEDULE FIELD ***Date Validation: FAILED" & vbCrLf & _
                          "Start Date: NOTHING " & vbCrLf
                    End If
                Else
                    strDateLabelParse = vbCrLf & vbCrLf & "*** UPDATE CONTACT ACTIVITY SCHEDULE FIELD ***Date Validation: FAILED" & vbCrLf & _
                          "Start Date: NOTHING " & vbCrLf
                End If
            Else
                strDateLabelParse = vbCrLf & vbCrLf & "*** UPDATE CONTACT ACTIVITY SCHEDULE FIELD ***Date From Static Setting: " & frmMainInterface.ComboFormParseActivityStartDateUpdateOptions.Text & vbCrLf
            End If

            strIndividualActivityFields = strDateLabelParse & "Activity Type: " & frmMainInterface.ComboformUpdateActivityType.Text & vbCrLf & _
            "End Date (hours after Start Date): " & frmMainInterface.txtParseActivityUpdateEndDateHoursAdd.Text & vbCrLf & _
               "Regarding: " & frmMainInterface.txtformAttachRegarding.Text & vbCrLf & _
               "Details: " & frmMainInterface.txtParseDetails_UpdateContact.Text & vbCrLf & _
               "Priority: " & frmMainInterface.ComboParsePriority_UpdateContact.Text & vbCrLf & _
                "Ring Alarm: " & CStr(frmMainInterface.chkParseActivityUpdate_Alarm.Checked)
            strResultsText = strResultsText & strIndividualActivityFields
        Else
            strResultsText = strResultsText & vbCrLf & vbCrLf & "*** UPDATE CONTACT ACTIVITY SCHEDULE ***" & _
               "ACTIVITY SCHEDULING FOR UPDATE CONTACTS IS DISABLED " & vbCrLf
        End If

        txtParseResult.Text = strResultsText

NormalExit:
        Exit Sub

' Reports the error and leaves through NormalExit, so the results box keeps whatever it showed
' before.
errHandler:
        MsgBox("Error on Test Import Form Fields. Error: " & Err.Description)
        Resume NormalExit
    End Sub

    ''' <summary>
    ''' Returns the value to show for an opportunity field slot. Any value other than ~ is returned
    ''' as typed, and ~ is replaced by the parsed result of the opportunity mapping with the same
    ''' field name. It returns an empty string when no opportunity mapping has that name or when
    ''' reading the late-bound array raises an error.
    ''' </summary>
    Public Function Get_Opportunity_Field_Value(strOppFieldName As String, strOppFieldValue As String, ByRef EmailParseFields As Object) As String
        Dim i As Integer

        On Error GoTo ErrHandler

        Get_Opportunity_Field_Value = ""

        If strOppFieldValue <> "~" Then
            Return strOppFieldValue
        End If

        'Return empty if we cannot match this opp field name but we evaluated the ~ character meaning that this field should be populated with parsed value.
        For i = 0 To UBound(EmailParseFields)
            ' Only opportunity mappings are searched, and the first exact name match wins.
            If EmailParseFields(i).iTable = Email_Parsing_Table.Opportunity Then
                If EmailParseFields(i).strActFieldName = strOppFieldName Then
                    Return EmailParseFields(i).strParseResult
                End If
            End If
        Next

NormalExit:
        Exit Function

ErrHandler:
        Resume NormalExit
    End Function

    ''' <summary>
    ''' Returns the text that follows strLabel on its line of strTextToParse, with the label,
    ''' carriage returns and line feeds removed and spaces trimmed. An empty label, a missing label
    ''' or an error gives an empty string. Example: in 'X' LF 'Start: val' LF 'Y' the label sits at
    ''' index 2, so i becomes 3 and the line feed is found at index 12. Mid then takes 10
    ''' characters, 'Start: val', and removing the label and trimming leaves 'val'.
    ''' </summary>
    Private Function Get_Date_From_Label_Parse(ByVal strLabel As String, ByVal strTextToParse As String) As String
        Dim result As String
        Dim i As Integer
        Dim j As Integer
        Dim strDateText As String

        On Error GoTo ErrHandler

        result = ""

        'KEEP for backwards compatability
        If Len(strLabel) = 0 Then
            Return ""
        End If

        'We have the label. Find the start of the text on the email message.
        i = strTextToParse.IndexOf(strLabel)

        If i < 0 Then Return ""
        strDateText = strTextToParse

        ' IndexOf is 0-based but Mid is 1-based and rejects a start of 0, so i is turned into the
        ' 1-based position of the label.
        i = i + 1

        'Now, find the next vbcrlf after the date success. If there is an issue here, it means parsing was not successful. Return empty.
        j = strDateText.IndexOf(vbLf, i)

        ' When no line feed follows the label, the slice runs from the label to the end of the
        ' text.
        If j > i Then
            'We have our end of text string
            strDateText = Mid(strDateText, i, j - i + 1)
        Else
            strDateText = Mid(strDateText, i, strTextToParse.Length - i + 1)
        End If

        ' Replace removes every occurrence of the label in the slice, not only the leading one.
        strDateText = Replace(strDateText, strLabel, "")
        strDateText = Replace(strDateText, vbCr, "")
        strDateText = Replace(strDateText, vbLf, "")
        strDateText = Trim(strDateText)

        Return strDateText

NormalExit:
        Exit Function

ErrHandler:
        Resume NormalExit
    End Function

    ''' <summary>
    ''' Upper-cases the first character and lower-cases the rest, so 'hELLO wORLD' becomes 'Hello
    ''' world'. An empty string gives an empty string.
    ''' </summary>
    Function Convert_To_Capital(strName As String) As String
        If Len(strName) <= 0 Then
            Return ""
        End If

        If Len(strName) > 1 Then
            Return UCase(Strings.Left(strName, 1)) + LCase(Strings.Right(strName, Len(strName) - 1))
        Else
            Return UCase(strName)
        End If
    End Function

    Private Sub mnuActField_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles mnuActField.ItemClicked

    End Sub

    Private Sub mnuActField_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles mnuActField.Opening

    End Sub

    ''' <summary>
    ''' Relists only after Load has finished, but always stores the chosen date back on the main
    ''' form as the email integration start date.
    ''' </summary>
    Private Sub DateFilter_ValueChanged(sender As Object, e As EventArgs) Handles DateFilter.ValueChanged
        If bolFirstTimeTest = False Then Display_Inbox_Email_For_Test_Parsing()

        frmMainInterface.dEmailIntegrationStartDate.Value = DateFilter.Value

    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        ' Relists with the current date and match settings.
        Display_Inbox_Email_For_Test_Parsing()
        MsgBox("Emails have been refreshed.")
    End Sub

    ''' <summary>
    ''' Sort runs with whatever sorter is already set. Assigning the new comparer then re-sorts the
    ''' list by the clicked column.
    ''' </summary>
    Private Sub ListEmails_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles ListEmails.ColumnClick
        ListEmails.Sorting = SortOrder.Ascending
        ListEmails.Sort()
        ListEmails.ListViewItemSorter = New MyListComparer.ListViewItemComparer(e.Column)
    End Sub

    ''' <summary>
    ''' Repaints the selected email by hand and loads its body into the sample. The body change then
    ''' reaches the main form through txtEmailSample_TextChanged.
    ''' </summary>
    Private Sub ListEmails_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListEmails.SelectedIndexChanged
        Dim strEntryID As String
        Dim strStoreID As String

        Dim oResult As Object

        ' Deselecting also fires this event with nothing selected, and that case changes nothing.
        If ListEmails.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        If lstCurrentItem Is Nothing Then
            lstCurrentItem = Me.ListEmails.SelectedItems(0)
            lstCurrentItem.BackColor = Color.Blue
            lstCurrentItem.ForeColor = Color.White
        Else
            ' The previous row is reset and the list repainted before the new row is colored, so
            ' only one row looks selected.
            Me.lstCurrentItem.BackColor = Color.White
            Me.lstCurrentItem.ForeColor = Color.Black
            lstCurrentItem = Me.ListEmails.SelectedItems(0)
            ListEmails.Refresh()
            Application.DoEvents()

            lstCurrentItem.BackColor = Color.Blue
            lstCurrentItem.ForeColor = Color.White

            Application.DoEvents()
        End If

        ' A session is started for each selection, using the same settings as the listing.
        If Start_RDO_Session(frmMainInterface.txtOutlookProfile.Text, frmMainInterface.txtUserProfilePassword.Text, frmMainInterface.txtExchangeMailbox.Text, frmMainInterface.txtExchangeServerName.Text, frmMainInterface.txtExchangePassword.Text, frmMainInterface.ComboOutlookOrExchange.SelectedIndex) = False Then
            If frmMainInterface.ComboOutlookOrExchange.Text = "Outlook" Then
                MsgBox("Failed to Start Outlook. Either Outlook is not installed or your messaging libraries are not functioning. For more details on this error, refer to the processing log.")
            Else
                MsgBox("Failed to Start the Exchange Connector. This could be caused by one of the reasons below:" + vbCrLf + _
                       "    1- Your messaging (MAPI) libraries are not functioning." + vbCrLf + _
                       "    2- The Exchange Mailbox does not exist." + vbCrLf + _
                       "    3- You do not have permissions to access Exchange." + vbCrLf + vbCrLf + _
                       "Please use the test mechanism to ensure that you can successfully access the Exchange mailbox and then set all the correct permissions.")

            End If
            Exit Sub
        End If

        'Get the selected email
        strStoreID = frmMainInterface.txtEmailInboxStoreID.Text
        ' The EntryID comes from the Tag set by the listing; the store ID comes from the main
        ' form's inbox settings.
        strEntryID = ListEmails.SelectedItems(0).Tag

        On Error Resume Next
        oResult = RDOSession.GetMessageFromID(strEntryID, strStoreID)

        ' With Resume Next active, a failed lookup leaves oResult as Nothing, and the error
        ' description is reported.
        If oResult IsNot Nothing Then
            txtEmailSample.Text = oResult.Body
        Else
            MsgBox("Failed to retrieve email. Error: " & Err.Description)
            Err.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Takes effect only at the listing's next DoEvents call.
    ''' </summary>
    Private Sub btnStopEmailListing_Click(sender As Object, e As EventArgs) Handles btnStopEmailListing.Click
        bolStopListing = True
    End Sub

    Private Sub ContactFieldsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ContactFieldsToolStripMenuItem.Click

    End Sub

    ''' <summary>
    ''' Uses the text selected in the sample as the start label of the contact mapping whose name
    ''' equals the clicked menu entry, with EOL as end label and the note flag set to No. Only the
    ''' first matching row changes, and nothing changes when no row matches.
    ''' </summary>
    Private Sub ContactFieldsToolStripMenuItem_DropDownItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles ContactFieldsToolStripMenuItem.DropDownItemClicked
        Dim strSelectedText As String
        Dim lstCurrentItem As ListViewItem

        strSelectedText = txtEmailSample.SelectedText

        If Len(strSelectedText) = 0 Then
            MsgBox("You must select label text to bring into the field map.")
            Return
        End If

        With frmMainInterface
            For Each lstCurrentItem In .ListACTFieldMatch.Items
                If lstCurrentItem.Text = e.ClickedItem.Text Then
                    lstCurrentItem.SubItems(1).Text = strSelectedText
                    lstCurrentItem.SubItems(2).Text = "EOL"
                    lstCurrentItem.SubItems(5).Text = "No"
                    Exit For
                End If
            Next
        End With
    End Sub

    Private Sub ActivityFieldsToolStripMenuItem_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub OpportunityFieldsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpportunityFieldsToolStripMenuItem.Click

    End Sub

    ''' <summary>
    ''' Same as the contact version, applied to the main form's opportunity field list.
    ''' </summary>
    Private Sub OpportunityFieldsToolStripMenuItem_DropDownItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles OpportunityFieldsToolStripMenuItem.DropDownItemClicked
        Dim strSelectedText As String
        Dim lstCurrentItem As ListViewItem

        strSelectedText = txtEmailSample.SelectedText

        If Len(strSelectedText) = 0 Then
            MsgBox("You must select label text to bring into the field map.")
            Return
        End If

        With frmMainInterface
            For Each lstCurrentItem In .ListOpportunityFields.Items
                If lstCurrentItem.Text = e.ClickedItem.Text Then
                    lstCurrentItem.SubItems(1).Text = strSelectedText
                    lstCurrentItem.SubItems(2).Text = "EOL"
                    lstCurrentItem.SubItems(5).Text = "No"
                    Exit For
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Sets the match field to subject and the match text to the highlighted email's subject on
    ''' both forms, then relists. The index is set before the text because
    ''' ComboEmailMatchField_SelectedIndexChanged clears both match boxes. After Load, each of these
    ''' changes can also relist on its own.
    ''' </summary>
    Private Sub CopySubjectLineToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopySubjectLineToolStripMenuItem.Click
        If lstCurrentItem Is Nothing Then Return

        ComboEmailMatchField.SelectedIndex = 0
        frmMainInterface.ComboParseEmailFieldMatch.SelectedIndex = 0
        txtSubjectLineMatch.Text = lstCurrentItem.Text
        frmMainInterface.txtSubjectLineMatch.Text = lstCurrentItem.Text
        Display_Inbox_Email_For_Test_Parsing()
    End Sub

    ''' <summary>
    ''' Same as the subject copy, using the sender column and match field 1.
    ''' </summary>
    Private Sub CopyEmailFromToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyEmailFromToolStripMenuItem.Click
        If lstCurrentItem Is Nothing Then Return

        ComboEmailMatchField.SelectedIndex = 1
        frmMainInterface.ComboParseEmailFieldMatch.SelectedIndex = 1

        txtSubjectLineMatch.Text = lstCurrentItem.SubItems(2).Text
        frmMainInterface.txtSubjectLineMatch.Text = lstCurrentItem.SubItems(2).Text
        Display_Inbox_Email_For_Test_Parsing()

    End Sub

    ''' <summary>
    ''' Same again, using the To column and match field 2.
    ''' </summary>
    Private Sub CopyEmailToToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyEmailToToolStripMenuItem.Click
        If lstCurrentItem Is Nothing Then Return

        ComboEmailMatchField.SelectedIndex = 2
        frmMainInterface.ComboParseEmailFieldMatch.SelectedIndex = 2

        txtSubjectLineMatch.Text = lstCurrentItem.SubItems(3).Text
        frmMainInterface.txtSubjectLineMatch.Text = lstCurrentItem.SubItems(3).Text
        Display_Inbox_Email_For_Test_Parsing()
    End Sub

    ''' <summary>
    ''' Starts the executable in Home_Directory whose name ends in the number from
    ''' Retrieve_ACT_Version_Number. It passes the highlighted email's EntryID after -M, then -I,
    ''' -U, 1 and the value Get_Item_From_Coded_String returns for item 2 of the current user tag,
    ''' each in quotes.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If lstCurrentItem Is Nothing Then
            MsgBox("You must first select an email.")
            Return
        End If

        Dim strActParameters As String
        Dim cActExePath As String

        strActParameters = """-M"" """ & lstCurrentItem.Tag & Chr(34) & " "
        strActParameters = strActParameters + """-I""" + " " + """-U""" + " " + """1""" + " " + """" + Get_Item_From_Coded_String(frmMainInterface.Current_User.Tag, 2) + """"
        cActExePath = """" + Home_Directory + "torvolio-sync-svc-" + Retrieve_ACT_Version_Number() + ".exe" + """"
        Open_File_For_Execution(cActExePath, strActParameters)

    End Sub

    ''' <summary>
    ''' After Load, relists with the new field, copies the index to the main form and clears both
    ''' match boxes. Clearing a non-empty box fires txtSubjectLineMatch_TextChanged, which relists
    ''' again with no match text.
    ''' </summary>
    Private Sub ComboEmailMatchField_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboEmailMatchField.SelectedIndexChanged
        If bolFirstTimeTest = True Then Return

        Display_Inbox_Email_For_Test_Parsing()
        frmMainInterface.ComboParseEmailFieldMatch.SelectedIndex = ComboEmailMatchField.SelectedIndex

        txtSubjectLineMatch.Text = ""
        frmMainInterface.txtSubjectLineMatch.Text = ""

    End Sub

    ''' <summary>
    ''' After Load, every keystroke copies the match text to the main form and relists. The copy
    ''' must come first because the listing reads the main form's copy as the match value.
    ''' </summary>
    Private Sub txtSubjectLineMatch_TextChanged(sender As Object, e As EventArgs) Handles txtSubjectLineMatch.TextChanged
        If bolFirstTimeTest = True Then Return

        frmMainInterface.txtSubjectLineMatch.Text = txtSubjectLineMatch.Text
        Display_Inbox_Email_For_Test_Parsing()
    End Sub
End Class
