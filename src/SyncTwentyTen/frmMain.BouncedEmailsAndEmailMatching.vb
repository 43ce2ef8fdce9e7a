' Handlers on the main form for three areas: the list of bounced-email exclusions, the
' bounced-email markers, and the e-mail matching strategy. Exclusions are rows of the
' BouncedEmailsExceptions table, reached through Open_Records and Close_Records and mirrored in
' ListBouncedEmailsExceptions. Add_Email_Address_To_Bounced_Exceptions is the shared insert path,
' and it skips addresses the table already holds. Exclusions can also be seeded from the Act
' users' own contact e-mail fields. Most change handlers share one pattern: once bolFirstTimeUp is
' False, they store the result of Check_If_User_Can_Modify_Settings in a changed flag, and that
' flag later gates the field-ID lookups.
Imports ADODB
Imports Act.Framework
Imports Act.Framework.Contacts
Imports Act.Framework.Database

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form



#Region " Main Form "


#Region " Bounced Emails "



    ''' <summary>
    ''' Adds one typed exclusion to the list and to the exclusions table, then re-sorts the list and
    ''' scrolls to the new row.
    ''' </summary>
    Private Sub Button37_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) _
                                 Handles Button37.Click
        Dim strItem As String
        Dim lstitem As ListViewItem
        ' InputBox returns an empty string when Cancel is pressed, so Cancel falls into the @
        ' check below and shows the invalid-address message.
        strItem = InputBox("Enter the bounced email exclusion:")

        ' Do a quick sanity check.
        If InStr(strItem, "@") = 0 Then
            ' InStr is 1-based and returns 0 when the character is absent: "bob" gives 0 and is
            ' rejected, "a@b" gives 2 and passes. No other part of the address format is checked.
            MsgBox("You have entered an invalid email without an @")
            Exit Sub
        End If

        ' Make sure we don't add duplicates.
        For Each lstitem In ListBouncedEmailsExceptions.Items
            ' The duplicate check looks only at the rows already in the ListView, not at the
            ' table. The insert helper repeats the check against the table.
            If strItem = lstitem.Text Then
                MsgBox("A bounced emails exclusion already exists with that name. Item not added")
                Exit Sub
            End If
        Next

        ' Add the item.
        lstitem = ListBouncedEmailsExceptions.Items.Add(strItem)

        ' Add to the database.
        Dim Recset As New ADODB.Recordset
        Dim iResults As Integer
        ' The insert and the close happen only when Open_Records returns 1.
        iResults = Open_Records("BouncedEmailsExceptions", ADODB.CursorLocationEnum.adUseClient, "Retrieve Bounced Emails Exceptions", Recset)
        If iResults = 1 Then
            Add_Email_Address_To_Bounced_Exceptions(strItem, Recset)
            Close_Records(Recset)
        End If

        ' Sort.
        ListBouncedEmailsExceptions.Sorting = SortOrder.Ascending
        ' Sorting happens after the add, so the new row moves to its ordered place. EnsureVisible
        ' below then scrolls to that sorted position.
        ListBouncedEmailsExceptions.Sort()

        ' Make sure the new item is visible.
        lstitem.EnsureVisible()
    End Sub

    ''' <summary>
    ''' Deletes each selected exclusion from the table first, then removes the same rows from the
    ''' ListView.
    ''' </summary>
    Private Sub Button36_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button36.Click
        Dim x As Integer
        If ListBouncedEmailsExceptions.SelectedItems.Count = 0 Then
            MsgBox("Please select items to remove first.")
            Exit Sub
        End If
        Dim answer As MsgBoxResult
        answer = MsgBox("This will permanently remove all Bounced Emails Exclusion from your settings. Do you want to continue?", MsgBoxStyle.YesNoCancel)
        ' Both Cancel and No abort before the table is opened.
        If answer = MsgBoxResult.Cancel Or answer = MsgBoxResult.No Then
            Exit Sub
        End If
        Dim Recset As New ADODB.Recordset
        Dim iResults As Integer
        Dim Searchstring As String
        iResults = Open_Records("BouncedEmailsExceptions", ADODB.CursorLocationEnum.adUseClient, "Retrieve Bounced Emails Exceptions", Recset)
        If iResults = 1 Then

            'remove from database
            For x = ListBouncedEmailsExceptions.SelectedItems.Count - 1 To 0 Step -1
                ' Each selected text goes through Search_String_Quote_Fixer before it is placed in
                ' the Find criterion.
                Searchstring = "Bounced_Emails_Exceptions = " & Search_String_Quote_Fixer(ListBouncedEmailsExceptions.SelectedItems(x).Text)
                ' ADO Find searches forward from the current row, so the rewind below is needed
                ' before the next item is searched.
                Recset.Find(Searchstring)
                ' When no row matches, Find leaves EOF true and nothing is deleted for that item.
                If Not Recset.EOF Then
                    Recset.Delete(ADODB.AffectEnum.adAffectCurrent)
                End If
                If Not Recset.BOF Then
                    Recset.MoveFirst()
                End If
            Next x
            ' The table is closed before the list is edited. The second loop works only on the
            ' ListView.
            Close_Records(Recset)

            'remove from listview
            For x = ListBouncedEmailsExceptions.SelectedItems.Count - 1 To 0 Step -1
                ' Removing a ListViewItem also drops it from SelectedItems. Walking from the end
                ' keeps lower indexes valid: with 3 selected, x=2 removes the last one and indexes
                ' 1 and 0 still point at the remaining two.
                ListBouncedEmailsExceptions.Items.Remove(ListBouncedEmailsExceptions.SelectedItems(x))
            Next x
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds ListBouncedEmailsExceptions from the exclusions table, recreating and reseeding the
    ''' table when Open_Records reports -1. Any runtime error shows a message and still reaches the
    ''' close at ExitPath.
    ''' </summary>
    Private Sub Retrieve_Bounced_Emails_Exclusions()
        Dim fld As ADODB.Field
        Dim Mainrecset As New ADODB.Recordset
        Dim result As Integer
        On Error GoTo ErrorHandler
        result = Open_Records("BouncedEmailsExceptions", ADODB.CursorLocationEnum.adUseClient, "Retrieve Bounced Emails Exceptions", Mainrecset)
        If result = -1 Then
            'problem with file so delete and start again
            Create_Index_Tablename("", IndexTableType.iBouncedEmailsExceptions)
            Retrieve_Exclusions_And_Enter_Into_Existing_Database()
            result = Open_Records("BouncedEmailsExceptions", ADODB.CursorLocationEnum.adUseClient, "Retrieve Bounced Emails Exceptions", Mainrecset)
        End If

        ' The list is cleared on every call so it mirrors the table exactly. An empty table leaves
        ' an empty list.
        ListBouncedEmailsExceptions.Items.Clear()
        ' The RecordCount guard keeps MoveFirst from running on an empty recordset.
        If Mainrecset.RecordCount <> 0 Then
            Mainrecset.MoveFirst()
            Do While Mainrecset.EOF = False
                With ListBouncedEmailsExceptions
                    Dim lstitem As ListViewItem
                    Dim iString As String
                    fld = Mainrecset.Fields("Bounced_Emails_Exceptions")
                    ' A Null column value is converted by Check_For_DBNull_String_With_Value
                    ' before it becomes the item text.
                    iString = Check_For_DBNull_String_With_Value(fld.Value)
                    lstitem = .Items.Add(iString)
                End With
                Mainrecset.MoveNext()
            Loop
        End If

ExitPath:
        ' The normal path and the error path both arrive here, so the recordset is closed once
        ' either way.
        Close_Records(Mainrecset)
        Exit Sub

ErrorHandler:
        MsgBox("Error at Retrieve_Bounced_Emails_Exclusions. Error: " & Err.Description)
        Resume ExitPath

    End Sub

    ''' <summary>
    ''' For each Act user, finds the contact whose ID equals that user's ID. It then adds every
    ''' value containing @ from five field types to the exclusions table.
    ''' </summary>
    Private Sub Retrieve_Exclusions_And_Enter_Into_Existing_Database()
        ' Data to place in rec set.

        Dim Recset As New ADODB.Recordset
        Dim Result As Integer
        Result = Database_Access_Routines.Open_Records("BouncedEmailsExceptions", ADODB.CursorLocationEnum.adUseServer, "Populate Bounced Exceptions", Recset)

        Dim ObjField As String
        Dim UserIndex As Integer
        Dim ss As String
        Const gesRecordString As String = "7e798-54"
        Dim Contact As Contact
        Dim ContactList As ContactList
        ' A single-element ID array is reused, so each GetContactsByID call asks for exactly one
        ' ID.
        Dim Ids(0) As Guid

        ' Any contact fields can have bounced emails.
        ' Email addresses are listed under contacts in the ACT! Contact manager.

        ' Exceptions are email address that you don't want to be treated as bounced emails.
        ' We are looking for the exceptions in the Contacts email fields.

        ' Get an contact row for our user id, loop through Contact Built in and Contact Custom Fields looking for the exceptions.

        On Error GoTo ErrorHandler
        ' With no Act framework object, or with no logged-on session, nothing is added.
        If ACTFM Is Nothing Then Exit Sub

        If ACTFM.IsLoggedOn Then
            Dim iCount As Integer
            iCount = ACTFM.Users.Users.Count
            If iCount > 0 Then

                For UserIndex = 0 To iCount - 1
                    Ids(0) = ACTFM.Users.Users(UserIndex).ID

                    ' The user's ID is used as a contact ID. A user with no such contact is
                    ' skipped by the Continue For below.
                    ContactList = ACTFM.Contacts.GetContactsByID(Nothing, Ids)
                    ' If we have an Contact use it.
                    If ContactList.Count = 0 Then Continue For
                    ' Only the first contact returned is read.
                    Contact = ContactList(0)
                    Dim c As ContactFieldDescriptor ' Use contact defintion to loop through fields

                    For Each c In ACTFM.Contacts.GetContactFieldDescriptors()
                        ' ObjField is reset for every field, so the error message below always
                        ' carries this constant.
                        ObjField = gesRecordString
                        ' Each field should have a type, use it to determine which email field is being read.
                        Select Case c.ACTFieldType
                            ' The five listed types are handled identically. Types 2 and 3 are
                            ' explicit no-ops, and any other type matches no case and is skipped.
                            Case CType(1, FieldDataType)
                                ' InStr returns 0 for an empty or Nothing value, so blank fields
                                ' are skipped. The helper ignores addresses already stored, so an
                                ' address found in two fields or for two users is stored once.
                                If InStr(c.GetValue(Contact), "@") > 0 Then
                                    Add_Email_Address_To_Bounced_Exceptions(c.GetValue(Contact), Recset)
                                End If
                            Case CType(16, FieldDataType)
                                If InStr(c.GetValue(Contact), "@") > 0 Then
                                    Add_Email_Address_To_Bounced_Exceptions(c.GetValue(Contact), Recset)
                                End If
                            Case CType(5, FieldDataType)
                                If InStr(c.GetValue(Contact), "@") > 0 Then
                                    Add_Email_Address_To_Bounced_Exceptions(c.GetValue(Contact), Recset)
                                End If
                            Case CType(4, FieldDataType)
                                If InStr(c.GetValue(Contact), "@") > 0 Then
                                    Add_Email_Address_To_Bounced_Exceptions(c.GetValue(Contact), Recset)
                                End If
                            Case CType(6, FieldDataType)
                                If InStr(c.GetValue(Contact), "@") > 0 Then
                                    Add_Email_Address_To_Bounced_Exceptions(c.GetValue(Contact), Recset)
                                End If
                            Case CType(2, FieldDataType)
                            Case CType(3, FieldDataType)

                        End Select

                    Next

                Next
            End If
        End If

        ss = gesRecordString

ExitPath:
        Exit Sub

ErrorHandler:
        ' The first error ends the whole scan, including any remaining fields and users, and
        ' reports it through PCRM_Status_Handling_Module.
        Call PCRM_Status_Handling_Module("Error on RWAEIED: Error: " & ObjField & " err: " & Err.Description, True, 0)
        Resume ExitPath

    End Sub


    ''' <summary>
    ''' Maps the field name chosen for e-mail slot 6 to its Act field ID. "&lt;None&gt;" clears the
    ''' ID box.
    ''' </summary>
    Private Sub ComboEmailField6_SelectedIndexChanged(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) _
                                 Handles ComboEmailField6.SelectedIndexChanged
        ' During startup bolFirstTimeUp is True, so permission is not asked and
        ' bolUserSettingsChanged keeps its earlier value.
        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings
        End If
        If bolUserSettingsChanged = True Then
            Dim lstitem As ListViewItem
            If ComboEmailField6.Text = "<None>" Then
                txtACTEMailFieldID6.Text = ""
            Else
                ' The scan compares names with the rows of ListFieldsToConvert. With no match the
                ' previous ID stays, and with several matches the last one wins.
                For Each lstitem In ListFieldsToConvert.Items
                    If lstitem.Text = ComboEmailField6.Text Then
                        ' Item 1 of the row's coded Tag string is taken as the field ID, as in the
                        ' other combo handlers.
                        txtACTEMailFieldID6.Text = Get_Item_From_Coded_String(lstitem.Tag, 1)
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same mapping as the slot 6 handler, for slot 7 and txtACTEMailFieldID7.
    ''' </summary>
    Private Sub ComboEmailField7_SelectedIndexChanged(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) _
                                 Handles ComboEmailField7.SelectedIndexChanged
        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings
        End If
        If bolUserSettingsChanged = True Then
            Dim lstitem As ListViewItem
            If ComboEmailField7.Text = "<None>" Then
                txtACTEMailFieldID7.Text = ""
            Else
                For Each lstitem In ListFieldsToConvert.Items
                    If lstitem.Text = ComboEmailField7.Text Then
                        txtACTEMailFieldID7.Text = Get_Item_From_Coded_String(lstitem.Tag, 1)
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same mapping as the slot 6 handler, for slot 8 and txtACTEMailFieldID8.
    ''' </summary>
    Private Sub ComboEmailField8_SelectedIndexChanged(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) _
                                 Handles ComboEmailField8.SelectedIndexChanged
        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings
        End If
        If bolUserSettingsChanged = True Then
            Dim lstitem As ListViewItem
            If ComboEmailField8.Text = "<None>" Then
                txtACTEMailFieldID8.Text = ""
            Else
                For Each lstitem In ListFieldsToConvert.Items
                    If lstitem.Text = ComboEmailField8.Text Then
                        txtACTEMailFieldID8.Text = Get_Item_From_Coded_String(lstitem.Tag, 1)
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same mapping as the slot 6 handler, for slot 9 and txtACTEMailFieldID9.
    ''' </summary>
    Private Sub ComboEmailField9_SelectedIndexChanged(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) _
                                 Handles ComboEmailField9.SelectedIndexChanged
        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings
        End If
        If bolUserSettingsChanged = True Then
            Dim lstitem As ListViewItem
            If ComboEmailField9.Text = "<None>" Then
                txtACTEMailFieldID9.Text = ""
            Else
                For Each lstitem In ListFieldsToConvert.Items
                    If lstitem.Text = ComboEmailField9.Text Then
                        txtACTEMailFieldID9.Text = Get_Item_From_Coded_String(lstitem.Tag, 1)
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same mapping as the slot 6 handler, for slot 10 and txtACTEMailFieldID10.
    ''' </summary>
    Private Sub ComboEmailField10_SelectedIndexChanged(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) _
                                 Handles ComboEmailField10.SelectedIndexChanged
        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings
        End If
        If bolUserSettingsChanged = True Then
            Dim lstitem As ListViewItem
            If ComboEmailField10.Text = "<None>" Then
                txtACTEMailFieldID10.Text = ""
            Else
                For Each lstitem In ListFieldsToConvert.Items
                    If lstitem.Text = ComboEmailField10.Text Then
                        txtACTEMailFieldID10.Text = Get_Item_From_Coded_String(lstitem.Tag, 1)
                    End If
                Next
            End If
        End If
    End Sub

#End Region

#Region " Email Syncing "
    Private Sub chkDetectBouncedEmails_CheckedChanged(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) _
                                Handles chkDetectBouncedEmails.CheckedChanged
        ' This handler also runs when the matching-strategy handler changes the Checked state in
        ' code.
        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings
        End If
    End Sub

    Private Sub TextEval2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextEval2.TextChanged

    End Sub

    ''' <summary>
    ''' Switches the visible and enabled controls on this form and on frmMainInterface to suit the
    ''' chosen matching strategy.
    ''' </summary>
    Private Sub ComboEmailMatchingStrategy_SelectedIndexChanged(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) _
                                 Handles ComboEmailMatchingStrategy.SelectedIndexChanged
        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings
        End If

        ' A SelectedIndex of -1, or any value above 2, matches no case and leaves the layout
        ' unchanged.
        Select Case ComboEmailMatchingStrategy.SelectedIndex
            Case 0 ' old strategy
                grpSubjectDelimiters.Visible = False
                grpEmailParsingStrategy.Visible = False
                ' Strategies 0 and 1 check and enable bounced-email detection, while strategy 2
                ' unchecks and disables it.
                chkDetectBouncedEmails.Checked = True
                chkDetectBouncedEmails.Enabled = True
                lblBouncedEmailUserSetting.Enabled = True
                frmMainInterface.chkFormScheduleAnActivity.Enabled = False
                frmMainInterface.grpParseScheduleActivityStaticNewContact.Enabled = False
                frmMainInterface.chkformscheduleopportunity.Enabled = False
                frmMainInterface.grpParseOpportunityNewContact.Enabled = False
                frmMainInterface.chkformAttachScheduleActivity.Enabled = False
                frmMainInterface.grpParseActivityUpdate.Enabled = False
                frmMainInterface.grpParseSetEmailCategories.Enabled = False
                frmMainInterface.ComboFormParsePostActionOwnership.Enabled = False
                frmMainInterface.GroupFormRoundRobin.Enabled = False
                frmMainInterface.chkOnlyMatchIfNamesAndEmailAddressMatch.Visible = False
                frmMainInterface.chkMatchByFirstAndLastNames.Visible = False
                frmMainInterface.chkInboxUseRecipients.Visible = True
                frmMainInterface.grpEmailAutoCreateContactOption.Visible = True
            Case 1 ' subject line
                grpSubjectDelimiters.Visible = True
                grpEmailParsingStrategy.Visible = False
                chkDetectBouncedEmails.Checked = True
                chkDetectBouncedEmails.Enabled = True
                lblBouncedEmailUserSetting.Enabled = True
                chkInboxUseRecipients.Visible = True
                ' Empty delimiters are defaulted to "#". The changed flag is then set directly,
                ' without the permission check.
                If frmMainInterface.txtEmailFieldBeginString.Text.Length = 0 Then
                    frmMainInterface.txtEmailFieldBeginString.Text = "#"
                    bolUserSettingsChanged = True
                End If
                If frmMainInterface.txtEmailFieldEndString.Text.Length = 0 Then
                    frmMainInterface.txtEmailFieldEndString.Text = "#"
                    bolUserSettingsChanged = True
                End If
                frmMainInterface.chkMatchByFirstAndLastNames.Visible = False
                frmMainInterface.chkOnlyMatchIfNamesAndEmailAddressMatch.Visible = False
                frmMainInterface.chkFormScheduleAnActivity.Enabled = False
                frmMainInterface.grpParseScheduleActivityStaticNewContact.Enabled = False
                frmMainInterface.chkformscheduleopportunity.Enabled = False
                frmMainInterface.grpParseOpportunityNewContact.Enabled = False
                frmMainInterface.chkformAttachScheduleActivity.Enabled = False
                frmMainInterface.grpParseActivityUpdate.Enabled = False
                frmMainInterface.grpParseSetEmailCategories.Enabled = False
                frmMainInterface.ComboFormParsePostActionOwnership.Enabled = False
                frmMainInterface.GroupFormRoundRobin.Enabled = False
                frmMainInterface.grpEmailAutoCreateContactOption.Visible = False
            Case 2 ' email address match
                grpSubjectDelimiters.Visible = False
                grpEmailParsingStrategy.Visible = True
                ' The match list is rebuilt from scratch on each selection, so repeated selections
                ' add no duplicate rows.
                ListACTFieldMatch.Items.Clear()

                Dim lstitem As ListViewItem
                Dim lstitem2 As ListViewItem
                For Each lstitem In ListFieldsToConvert.Items
                    lstitem2 = ListACTFieldMatch.Items.Add(lstitem.Text)
                    ' Five empty subitems give each row its extra columns before
                    ' Display_Email_Parsing_Stategy_Values is called.
                    lstitem2.SubItems.Add("")
                    lstitem2.SubItems.Add("")
                    lstitem2.SubItems.Add("")
                    lstitem2.SubItems.Add("")
                    lstitem2.SubItems.Add("")
                    ' The row Tag holds the field ID, which is item 1 of the source row's coded
                    ' Tag.
                    lstitem2.Tag = Get_Item_From_Coded_String(lstitem.Tag, 1)
                Next
                ' The current user's ID, item 1 of Current_User's coded Tag, selects whose parsing
                ' values are shown.
                Call Display_Email_Parsing_Stategy_Values(Get_Item_From_Coded_String(Current_User.Tag, 1))
                chkDetectBouncedEmails.Checked = False
                chkDetectBouncedEmails.Enabled = False
                lblBouncedEmailUserSetting.Enabled = False
                ' Sorting runs after all rows exist, so a single sort orders the whole list.
                ListACTFieldMatch.Sorting = SortOrder.Ascending
                ListACTFieldMatch.Sort()
                frmMainInterface.chkFormScheduleAnActivity.Enabled = True
                frmMainInterface.grpParseScheduleActivityStaticNewContact.Enabled = True
                frmMainInterface.chkformscheduleopportunity.Enabled = True
                frmMainInterface.grpParseOpportunityNewContact.Enabled = True
                frmMainInterface.chkformAttachScheduleActivity.Enabled = True
                frmMainInterface.grpParseActivityUpdate.Enabled = True
                frmMainInterface.grpParseSetEmailCategories.Enabled = True
                frmMainInterface.ComboFormParsePostActionOwnership.Enabled = True
                frmMainInterface.GroupFormRoundRobin.Enabled = True
                chkInboxUseRecipients.Visible = False
                frmMainInterface.grpEmailAutoCreateContactOption.Visible = False
                frmMainInterface.chkOnlyMatchIfNamesAndEmailAddressMatch.Visible = True
                frmMainInterface.chkMatchByFirstAndLastNames.Visible = True
        End Select

    End Sub


    Private Sub txtEmailFieldBeginString_TextChanged(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) Handles txtEmailFieldBeginString.TextChanged
        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings
        End If
    End Sub

    Private Sub txtEmailFieldEndString_TextChanged(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) Handles txtEmailFieldEndString.TextChanged
        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings
        End If
    End Sub


    Private Sub chkEmailMatchSearchUseEmailAddressWhenFail_CheckedChanged(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs)
        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings
        End If
    End Sub

    ''' <summary>
    ''' This handler and the five below only refresh bolUserSettingsChanged once startup is over.
    ''' </summary>
    Private Sub ComboEmailPublicPrivacy_SelectedIndexChanged(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) Handles ComboEmailPublicPrivacy.SelectedIndexChanged
        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings
        End If
    End Sub

    Private Sub ComboEmailTagAction_SelectedIndexChanged(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) Handles ComboEmailTagAction.SelectedIndexChanged
        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings
        End If

    End Sub

    Private Sub txtEmailPrivacyTag_TextChanged(ByVal sender As System.Object, _
                             ByVal e As System.EventArgs) Handles txtEmailPrivacyTag.TextChanged
        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings
        End If
    End Sub

    Private Sub ComboEmailPrivateAction_SelectedIndexChanged(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs) Handles ComboEmailPrivateAction.SelectedIndexChanged
        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings
        End If

    End Sub

    Private Sub txtEmailExcludeFromIntegration_TextChanged(ByVal sender As System.Object, _
                             ByVal e As System.EventArgs) Handles txtEmailExcludeFromIntegration.TextChanged
        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings
        End If
    End Sub


    ''' <summary>
    ''' Wired to chkCalendarCreateContactIfNotFound, and it writes bolUserSettingSyncChanged rather
    ''' than bolUserSettingsChanged.
    ''' </summary>
    Private Sub chkCreateNewContactIfUnmatched_CheckedChanged(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) Handles chkCalendarCreateContactIfNotFound.CheckedChanged

        If bolFirstTimeUp = False Then
            bolUserSettingSyncChanged = Check_If_User_Can_Modify_Settings
        End If
    End Sub

#End Region

#Region " Database Sync "

    Private Sub Button34_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) _
                                Handles Button34.Click
        ' Opens the add-marker dialog modally. This handler does not reload the marker list
        ' afterwards.
        Dim frmAddNew As New frmAddBouncedEmailMarker
        frmAddNew.ShowDialog()
    End Sub

    Private Sub ComboBouncedWhatToDoWhenBounce_SelectedIndexChanged(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) _
                                 Handles ComboBouncedWhatToDoWhenBounce.SelectedIndexChanged
        ' Check_If_Database_Can_Be_Updated runs on every selection change, before the controls are
        ' switched.
        Check_If_Database_Can_Be_Updated()
        ' Only choice 1 enables the field and value controls. Choice 0, and any other index,
        ' disables them.
        Select Case ComboBouncedWhatToDoWhenBounce.SelectedIndex
            Case 0 ' do nothing
                lblBouncedContactFieldToSet.Enabled = False
                lblBouncedFieldValue.Enabled = False
                txtBounceFieldValue.Enabled = False
                ComboBounceFieldToSet.Enabled = False
            Case 1 ' set a custom text field
                lblBouncedContactFieldToSet.Enabled = True
                lblBouncedFieldValue.Enabled = True
                txtBounceFieldValue.Enabled = True
                ComboBounceFieldToSet.Enabled = True
            Case Else
                lblBouncedContactFieldToSet.Enabled = False
                lblBouncedFieldValue.Enabled = False
                txtBounceFieldValue.Enabled = False
                ComboBounceFieldToSet.Enabled = False
        End Select
    End Sub

    ''' <summary>
    ''' Same name-to-ID mapping as the e-mail slot combos, but it is gated by
    ''' bolDatabaseSettingsChanged and fills txtBounceFieldID.
    ''' </summary>
    Private Sub ComboBounceFieldToSet_SelectedIndexChanged(ByVal sender As System.Object, _
                             ByVal e As System.EventArgs) _
                             Handles ComboBounceFieldToSet.SelectedIndexChanged
        If bolFirstTimeUp = False Then
            bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings
        End If
        If bolDatabaseSettingsChanged = True Then
            Dim lstitem As ListViewItem
            If ComboBounceFieldToSet.Text = "<None>" Then
                txtBounceFieldID.Text = ""
            Else
                For Each lstitem In ListFieldsToConvert.Items
                    If lstitem.Text = ComboBounceFieldToSet.Text Then
                        txtBounceFieldID.Text = Get_Item_From_Coded_String(lstitem.Tag, 1)
                    End If
                Next
            End If
        End If

    End Sub

    Private Sub txtBounceFieldValue_TextChanged(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) _
                              Handles txtBounceFieldValue.TextChanged

        If bolFirstTimeUp = False Then
            bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings
        End If

    End Sub

    ''' <summary>
    ''' Fills the edit dialog from the first selected marker only, then shows it modally.
    ''' </summary>
    Private Sub Button38_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button38.Click
        If ListBouncedEmailsMarkers.SelectedItems.Count = 0 Then
            MsgBox("You need to select an item to edit.")
            Exit Sub
        End If
        Dim frmEditEntry As New frmBouncedEmailsMarkerEdit
        frmEditEntry.txtBouncedEmailID.Text = Get_Item_From_Coded_String(ListBouncedEmailsMarkers.SelectedItems(0).Tag, 1)
        frmEditEntry.txtBouncedEmailMarker.Text = ListBouncedEmailsMarkers.SelectedItems(0).Text
        ' A second column of "Yes" maps to search position 0. Any other text maps to 1.
        If ListBouncedEmailsMarkers.SelectedItems(0).SubItems(1).Text = "Yes" Then
            frmEditEntry.ComboSearchPosition.SelectedIndex = 0
        Else
            frmEditEntry.ComboSearchPosition.SelectedIndex = 1
        End If

        frmEditEntry.ShowDialog()
    End Sub
    ''' <summary>
    ''' Toggles registry entry 50 between True and False. The checkmark and caption are updated to
    ''' match the value just written.
    ''' </summary>
    Private Sub MenuItem132_Click(ByVal sender As Object, _
                                    ByVal e As System.EventArgs) _
                                    Handles MenuItem132.Click
        Dim curValue As Object
        ' Clicks are ignored while bolFirstTimeUp is True.
        If Not bolFirstTimeUp Then
            If MenuItem132.Checked Then
                curValue = False
                Call Set_Registry_Data(50, curValue)
                MenuItem132.Checked = False
                MenuItem132.Text = "Timed Force Overwrite Disabled"
            Else
                curValue = True
                Call Set_Registry_Data(50, curValue)
                MenuItem132.Checked = True
                MenuItem132.Text = "Timed Force Overwrite Enabled"
            End If
        End If
    End Sub
#End Region

#End Region

    ''' <summary>
    ''' Adds the address to the open exceptions table unless it is already there.
    ''' </summary>
    Private Sub Add_Email_Address_To_Bounced_Exceptions(ByVal strEmailAddress As String, ByRef rstExceptions As ADODB.Recordset)
        ' An empty recordset has BOF true, so MoveFirst is only called when rows exist. The rewind
        ' makes Find start from the top on every call.
        If Not rstExceptions.BOF Then rstExceptions.MoveFirst()
        ' Find skips 0 rows and searches forward. EOF afterwards means no row holds this address.
        rstExceptions.Find("Bounced_Emails_Exceptions = " & Search_String_Quote_Fixer(strEmailAddress), 0, ADODB.SearchDirectionEnum.adSearchForward)
        If rstExceptions.EOF Then
            ' AddNew followed by Update writes the row at once, so a later call within the same
            ' open recordset finds it.
            rstExceptions.AddNew()
            rstExceptions.Fields("Bounced_Emails_Exceptions").Value = strEmailAddress
            rstExceptions.Update()
        End If
    End Sub

    Private Sub Button33_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button33.Click
        ' Removes the selected markers by the ID coded in each row's Tag, then reloads the list.
        On Error GoTo Errproc
        If ListBouncedEmailsMarkers.SelectedItems.Count = 0 Then
            MsgBox("You must first select markers to delete.", , "torvolio Sync")
            Exit Sub
        End If
        If MsgBox("Do you want to delete the selected Bounced Email Markers?", MsgBoxStyle.YesNo, "torvolio Sync") = MsgBoxResult.No Then Exit Sub

        Dim frs_Bounced_Markers As New ADODB.Recordset
        ' Any return other than 1 is treated as a failure: the recordset is closed and the handler
        ' exits.
        If Open_Records("BouncedEmailsIDs", ADODB.CursorLocationEnum.adUseClient, "Bounced Markers Deletion", frs_Bounced_Markers) <> 1 Then
            MsgBox("Failed to open bounced emails database.", , "torvolio Sync")
            Call Close_Records(frs_Bounced_Markers)
            Exit Sub
        End If
        Dim item_Marker As ListViewItem
        For Each item_Marker In ListBouncedEmailsMarkers.SelectedItems
            ' Each marker search starts again from the first row, because Find only looks forward
            ' from the current position.
            If frs_Bounced_Markers.BOF = False Then frs_Bounced_Markers.MoveFirst()
            ' The ID is placed unquoted: a Tag whose item 1 is 12 gives the criterion "ID = 12".
            frs_Bounced_Markers.Find("ID = " & Get_Item_From_Coded_String(CStr(item_Marker.Tag), 1), 0, ADODB.SearchDirectionEnum.adSearchForward)
            If frs_Bounced_Markers.EOF = False Then frs_Bounced_Markers.Delete()
        Next
Cleanup:
        ' The success path and the error path both close the table and rebuild the marker list, so
        ' the list shows whatever deletions completed.
        Call Close_Records(frs_Bounced_Markers)
        Display_Bounced_Emails_Identifiers()
        Exit Sub
Errproc:
        MsgBox("Error: " & Err.Description & ". on Bounced Email Markers Delete.", , "torvolio Sync")
        Resume Cleanup
    End Sub

    Private Sub btnResetExclusions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResetExclusions.Click
        ' As Button5 does for the markers: the exclusions go back to the Act! users' e-mail addresses.
        Dim rsBouncedEmailsExceptions As New ADODB.Recordset
        Dim sysBoxReply As MsgBoxResult = MsgBox("Your bounced emails exclusions will be reset to their original settings. Do you want to continue?", MsgBoxStyle.YesNoCancel, "torvolio Sync")
        If sysBoxReply = MsgBoxResult.Cancel Or sysBoxReply = MsgBoxResult.No Then Exit Sub
        ' Every row is deleted first, so the scan below refills an empty table. Without the Act
        ' framework, or with no logged-on session, the table stays empty.
        Act_On_Records("Delete * from BouncedEmailsExceptions", "reset bounce exclusions", rsBouncedEmailsExceptions)
        Retrieve_Exclusions_And_Enter_Into_Existing_Database()
        ' The list is reloaded last so it reflects the table after both the delete and the refill.
        Retrieve_Bounced_Emails_Exclusions()
    End Sub
End Class
