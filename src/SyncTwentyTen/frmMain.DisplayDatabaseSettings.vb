' Loads the stored database-level sync settings into the form's controls. It opens the
' Database_Setting table through Open_Records into the form-level rstDatabaseSettings recordset
' and, when a row exists, copies its columns into text boxes, check boxes and combo boxes. The two
' stored passwords are decrypted with MyEncryptor. The recordset is then closed and four further
' Display_ routines fill the related lists. bolFirstTimeUp is held True for the whole load and
' restored at PROC_EXIT on both the normal and the error path.
Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.Win32
Imports System.IO
Imports System.Security

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The combo boxes must already hold their items before this runs, because stored numbers are
    ''' applied as SelectedIndex. A number outside the item range raises an error that jumps to
    ''' PROC_ERR, which skips every later field and the four follow-up display calls.
    ''' </summary>
    Private Sub Display_General_Database_Settings()
        ' strError is a checkpoint tag set before groups of assignments, so the error box names
        ' the last checkpoint reached. Some tags are overwritten at once (the "-3"/"-4" pair and
        ' "Ret100007"/"Ret1000011"), so only the second of each pair can ever be reported.
        Dim strError As String
        Dim strTempValue As String
        ' Keeps the caller's bolFirstTimeUp so PROC_EXIT can put it back whether the load succeeds
        ' or fails.
        Dim bolSavedFirstTimeUp As Boolean

        ' Stop things (databases) being enabled when the startup tab is first activated when switching sync direction.
        bolSavedFirstTimeUp = bolFirstTimeUp
        ' Setting Checked, Text and SelectedIndex below can raise the controls' change events. The
        ' flag stays True for all of those events until PROC_EXIT restores it.
        bolFirstTimeUp = True

        ' Placed after the flag change, so any runtime error from here on still reaches PROC_EXIT
        ' and restores the flag.
        On Error GoTo PROC_ERR

        'First Delete the current rstDatabaseSettings RecordSet if needed
        rstDatabaseSettings = New ADODB.Recordset

        ' A client-side cursor is requested; with ADO this gives RecordCount a real row count,
        ' where a server-side forward-only cursor can report -1.
        strError = "Ret100001-11"
        Open_Records("Database_Setting", ADODB.CursorLocationEnum.adUseClient, "Browse File OK: 2", rstDatabaseSettings)

        'Display a summary of the database settings in the settings form when opened

        strError = "Ret10000"
        ' With no rows the whole block is skipped and the controls keep whatever they already
        ' showed. The recordset is still closed and the four follow-up displays still run.
        If rstDatabaseSettings.RecordCount > 0 Then
            strError = "Ret100001-1"
            txtDatabase.Text = Check_For_Null(rstDatabaseSettings.Fields("Database"))
            ' Status lines are only written when DB_Level.iDB_Login_And_Database is set.
            If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("Retrieve Overall Database Settings: txtDatabase " & txtDatabase.Text, True, 0)
            ACT_Admin_Username = Check_For_Null(rstDatabaseSettings.Fields("Username"))

            ' The settings password is stored encrypted and is only decrypted when the stored
            ' string is non-empty. If it is empty, both txtSettingsPassword and
            ' bolSettingsPasswordEnabled keep their previous values rather than being cleared.
            strTempValue = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("SettingsPassword").Value)
            If Len(strTempValue) > 0 Then
                txtSettingsPassword.Text = MyEncryptor.DecryptData(strTempValue)
                If txtSettingsPassword.Text.Length > 0 Then
                    bolSettingsPasswordEnabled = True
                Else
                    bolSettingsPasswordEnabled = False
                End If
            End If

            strError = "Ret100001-2"
            If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("Retrieve Overall Database Settings: ACT_Admin_Username" & ACT_Admin_Username, True, 0)
            txtAdminUsername.Text = ACT_Admin_Username

            ' ACT_Admin_Password is decrypted in place, so after this block it holds plain text;
            ' an empty stored value stays empty and is never passed to DecryptData.
            ACT_Admin_Password = Check_For_Null(rstDatabaseSettings.Fields("Password"))
            If Len(ACT_Admin_Password) > 0 Then
                ACT_Admin_Password = MyEncryptor.DecryptData(ACT_Admin_Password)

            End If
            ' The status line written here appends ACT_Admin_Username, so the decrypted password
            ' text is not written to the status log.
            If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("Retrieve Overall Database Settings: ACT_Admin_Password" & ACT_Admin_Username, True, 0)

            strError = "Ret100001"
            txtAdminPassword.Text = ACT_Admin_Password

            strError = "Ret100002"
            ' Columns read straight through .Value, like this one, get no null helper. A DBNull
            ' here cannot convert to Boolean, so the error goes to PROC_ERR with strError at
            ' "Ret100002".
            chkClearRecordBeforeUpdate.Checked = rstDatabaseSettings.Fields("Clear_Before_Update").Value
            strError = "Ret100001-3"
            strError = "Ret100001-4"
            ' The phone options come in pairs: a check box for whether to apply the rule and a
            ' text box holding its value, such as the extension, country code or leading-zero
            ' exceptions.
            chkMergePhoneNumbers.Checked = rstDatabaseSettings.Fields("Add_Phone_Extension").Value
            txtExtensionPhone.Text = Check_For_Null(rstDatabaseSettings.Fields("Phone_Extension_To_Add"))

            chkAddCountryCode.Checked = rstDatabaseSettings.Fields("Add_Country_Code").Value
            txtCountryCode.Text = Check_For_Null(rstDatabaseSettings.Fields("Country_Code"))

            chkRemoveLeadingZeroes.Checked = rstDatabaseSettings.Fields("Remove_Area_Code_Leading_Zeroes").Value
            txtRemoveAreaCodeException.Text = Check_For_Null(rstDatabaseSettings.Fields("Remove_Area_Code_Leading_Zeroes_Exceptions"))

            strError = "Ret100001-5"

            chkUseCompanyName.Checked = rstDatabaseSettings.Fields("Use_Company_Name").Value

            strError = "Ret100003"
            txtContactsHeader.Text = Check_For_Null(rstDatabaseSettings.Fields("PrimaryContactsHeader"))
            txtSecondaryContactsHeader.Text = Check_For_Null(rstDatabaseSettings.Fields("SecondaryContactsHeader"))

            strError = "Ret100003-1"
            txtSalesOpportunitiesHeader.Text = Check_For_Null(rstDatabaseSettings.Fields("SalesOpportunitiesHeader"))

            strError = "Ret100003-2"
            txtNotesHeading.Text = Check_For_Null(rstDatabaseSettings.Fields("NotesHeader"))

            strError = "Ret100003-3"
            txtHistoryHeading.Text = Check_For_Null(rstDatabaseSettings.Fields("HistoryHeader"))

            strError = "Ret100004"
            ' The stored number is converted implicitly to text, for example 50 becomes "50". It
            ' is read without a null helper, so a DBNull stops the load here.
            txtContactBodyTextMaxSize.Text = rstDatabaseSettings.Fields("Max_Number_Of_History").Value
            chkContactBodyTextAddOwner.Checked = rstDatabaseSettings.Fields("Add_Notes_Owner").Value ' Contact Notes

            txtNotesMarker.Text = Check_For_Null(rstDatabaseSettings.Fields("HistoryNotesDelimiter"))

            strError = "Ret100006"

            ' The country code box is enabled only when its check box is ticked, matching the
            ' state just loaded. This only happens when a row was found.
            If chkAddCountryCode.Checked Then
                txtCountryCode.Enabled = True
            Else
                txtCountryCode.Enabled = False
            End If

            strError = "Ret100007"
            strError = "Ret1000011"

            ' Check_For_DBNull_Number supplies the index. For a combo with three items, a stored 2
            ' selects the third item, while a stored 3 raises an out-of-range error and sends
            ' control to PROC_ERR.
            ComboWhatToPutInCategories.SelectedIndex = Check_For_DBNull_Number(rstDatabaseSettings.Fields("Groups_Into_Outlook_Categories"))

            ComboACTCalendarCategories.SelectedIndex = Check_For_DBNull_Number(rstDatabaseSettings.Fields("iACTCalendarCategoriesSelection"))
            ComboACTTasksCategories.SelectedIndex = Check_For_DBNull_Number(rstDatabaseSettings.Fields("iACTTasksCategoriesSelection"))

            chkDefaultAreaCode.Checked = rstDatabaseSettings.Fields("bolUseDefaultAreaCode").Value
            txtDefaultAreaCode.Text = Check_For_Null(rstDatabaseSettings.Fields("DefaultAreaCode"))

            chkReverseSyncCreateHistoryUsingKeyword.Checked = rstDatabaseSettings.Fields("EnableReverseSyncOfCalTasksIntoHistory").Value
            txtReverseSyncNotesHistoryKeyword.Text = Check_For_Null(rstDatabaseSettings.Fields("ReverseSyncOfCalTasksKeyword"))

            txtReverseDefaultCalendarType.Text = Check_For_Null(rstDatabaseSettings.Fields("ReverseDefaultCalendarType"))
            txtReverseDefaultTaskType.Text = rstDatabaseSettings.Fields("ReverseDefaultTaskType").Value

            ' These two combo indexes and the tag and task-type text boxes are read directly with
            ' no null helper, so each column needs a value and each index must fit the combo's
            ' items.
            ComboCalendarActionWhenClear.SelectedIndex = rstDatabaseSettings.Fields("CalendarActionWhenCleared").Value
            txtCalendarClearedTag.Text = rstDatabaseSettings.Fields("CalendarActionTag").Value
            ComboTasksTodoWhenCleared.SelectedIndex = rstDatabaseSettings.Fields("TaskActionWhenCleared").Value
            txtTasksClearedTag.Text = rstDatabaseSettings.Fields("TaskActionTag").Value
            txtContactFieldsHeader.Text = Check_For_DBNull_String_No_Value(rstDatabaseSettings.Fields("FieldsHeader"))

            chkCreateHistoryEvent.Checked = rstDatabaseSettings.Fields("EnableCreateHistoryEntry").Value
            txtCreateHistoryEventKeyword.Text = Check_For_DBNull_String_No_Value(rstDatabaseSettings.Fields("CreateHistoryEntryKeyword"))

            chkCreateNoteEntry.Checked = rstDatabaseSettings.Fields("EnableCreateNoteEntry").Value
            txtCreateNoteEntryKeyword.Text = Check_For_DBNull_String_No_Value(rstDatabaseSettings.Fields("CreateNoteEntryKeyword"))

            ' Each address part reads a column X into the combo's Text and the column X plus
            ' "Field" into the paired text box. Setting Text instead of SelectedIndex means the
            ' stored string decides what appears and no index range applies.
            ComboBusinessAddress1.Text = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("BusinessAddressStreet1").Value)
            txtBusinessAddress1Field.Text = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("BusinessAddressStreet1Field").Value)

            ComboBusinessAddress2.Text = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("BusinessAddressStreet2").Value)
            txtBusinessAddress2Field.Text = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("BusinessAddressStreet2Field").Value)

            ComboBusinessAddress3.Text = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("BusinessAddressStreet3").Value)
            txtBusinessAddress3Field.Text = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("BusinessAddressStreet3Field").Value)

            ComboBusinessAddressCity.Text = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("BusinessAddressCity").Value)
            txtBusinessAddressCity.Text = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("BusinessAddressCityField").Value)

            ComboBusinessAddressState.Text = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("BusinessAddressState").Value)
            txtBusinessAddressState.Text = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("BusinessAddressStateField").Value)

            ComboBusinessAddressPostalCode.Text = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("BusinessAddressPostalCode").Value)
            txtBusinessAddressPostalCode.Text = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("BusinessAddressPostalCodeField").Value)

            ComboBusinessAddressCountry.Text = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("BusinessAddressCountry").Value)
            txtBusinessAddressCountry.Text = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("BusinessAddressCountryField").Value)


            ' The home address parts follow the same column-pair pattern as the business address
            ' above.
            ComboHomeAddress1.Text = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("HomeAddressStreet1").Value)
            txtHomeAddress1Field.Text = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("HomeAddressStreet1Field").Value)

            ComboHomeAddress2.Text = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("HomeAddressStreet2").Value)
            txtHomeAddress2Field.Text = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("HomeAddressStreet2Field").Value)

            ComboHomeAddress3.Text = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("HomeAddressStreet3").Value)
            txtHomeAddress3Field.Text = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("HomeAddressStreet3Field").Value)

            ComboHomeAddressCity.Text = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("HomeAddressCity").Value)
            txtHomeAddressCity.Text = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("HomeAddressCityField").Value)

            ComboHomeAddressState.Text = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("HomeAddressState").Value)
            txtHomeAddressState.Text = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("HomeAddressStateField").Value)

            ComboHomeAddressPostalCode.Text = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("HomeAddressPostalCode").Value)
            txtHomeAddressPostalCode.Text = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("HomeAddressPostalCodeField").Value)

            ComboHomeAddressCountry.Text = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("HomeAddressCountry").Value)
            txtHomeAddressCountry.Text = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("HomeAddressCountryField").Value)


            ' The other-address parts use the same pattern; the city, state and postal code combos
            ' read OtherAddressCity, OtherAddressState and OtherAddressPostalCode.
            ComboOtherAddress1.Text = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("OtherAddress1").Value)
            txtOtherAddress1Field.Text = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("OtherAddress1Field").Value)

            ComboOtherAddress2.Text = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("OtherAddress2").Value)
            txtOtherAddress2Field.Text = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("OtherAddress2Field").Value)

            ComboOtherAddress3.Text = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("OtherAddress3").Value)
            txtOtherAddress3Field.Text = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("OtherAddress3Field").Value)

            ComboOtherCity.Text = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("OtherAddressCity").Value)
            txtOtherAddressCity.Text = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("OtherAddressCityField").Value)

            ComboOtherState.Text = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("OtherAddressState").Value)
            txtOtherAddressState.Text = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("OtherAddressStateField").Value)

            ComboOtherPostalCode.Text = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("OtherAddressPostalCode").Value)
            txtOtherAddressPostalCode.Text = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("OtherAddressPostalCodeField").Value)

            ComboOtherAddressCountry.Text = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("OtherAddressCountry").Value)
            TxtOtherAddressCountry.Text = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("OtherAddressCountryField").Value)

            ' This is another stored index, so the same item-range rule as the category combos
            ' applies.
            ComboOutlookPrivateFlagField.SelectedIndex = Check_For_DBNull_Number(rstDatabaseSettings.Fields("OutlookPrivateFlagField"))

            ' Bounced email values
            ComboBouncedWhatToDoWhenBounce.SelectedIndex = Check_For_DBNull_Number(rstDatabaseSettings.Fields("iBounceWhatToDoWhenBounce"))

            ' The bounce settings pass the Field object itself to
            ' Check_For_DBNull_String_No_Value, where the address columns pass .Value to the
            ' With_Value helper.
            ComboBounceFieldToSet.Text = Check_For_DBNull_String_No_Value(rstDatabaseSettings.Fields("strBounceFieldToSetName"))
            txtBounceFieldID.Text = Check_For_DBNull_String_No_Value(rstDatabaseSettings.Fields("strBounceFieldToSetID"))
            txtBounceFieldValue.Text = Check_For_DBNull_String_No_Value(rstDatabaseSettings.Fields("strBounceFieldToSetValue"))

            chkAddFullStopBetweenUsernameLetters.Checked = rstDatabaseSettings.Fields("AddUsernameFullstop").Value
            ' The generic bolExtra1 to bolExtra3 and strExtra2 columns hold the email attachment
            ' and body-text options. These assignments are the only mapping between those columns
            ' and their options.
            chkEmailAttachmentsAtBeginningOfText.Checked = rstDatabaseSettings.Fields("bolExtra1").Value
            chkEmailAttachmentsExcludeList.Checked = rstDatabaseSettings.Fields("bolExtra2").Value
            chkEmailBodyTextAddToFrom.Checked = rstDatabaseSettings.Fields("bolExtra3").Value
            txtEmailAttachmentsExcludeList.Text = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("strExtra2").Value)

            ' The attachment strategy index and its folder text are loaded together. The cloud
            ' check box and replacement path below form a similar pair.
            comboEmailAttachmentsStrategy.SelectedIndex = Check_For_DBNull_Number(rstDatabaseSettings.Fields("iEmailAttachmentStrategy"))
            txtEmailAttachmentsStrategyFolder.Text = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("strEmailAttachmentsStrategy").Value)

            chkEmailAttachmentEnableCloud.Checked = rstDatabaseSettings.Fields("bolEmailAttachmentReplaceRootForCloud").Value
            txtEmailAttachmentsCloudPath.Text = Check_For_DBNull_String_With_Value(rstDatabaseSettings.Fields("strEmailAttachmentsCloudReplacement").Value)

        End If
        ' The recordset is closed on the normal path before the follow-up displays. They run
        ' whether or not a row was found.
        Close_Records(rstDatabaseSettings)

        ' Errors raised in these routines and not handled there return to PROC_ERR here, with
        ' strError still showing the last checkpoint from the field loading.
        Display_Bounced_Emails_Identifiers()
        Display_Sent_Items_Exceptions()
        Display_Inbox_Exception()
        Display_Email_Types_Drop_Down()


' Both the normal path and Resume from the error path arrive here, so the flag is restored exactly
' once either way.
PROC_EXIT:

        ' Stop things (databases) being enabled when the startup tab is first activated when switching sync direction.
        bolFirstTimeUp = bolSavedFirstTimeUp
        ' Without this exit the code would fall through into PROC_ERR and show an error box on
        ' every successful load.
        Exit Sub

PROC_ERR:
        ' The box combines the checkpoint tag with Err.Description, which is the only clue to
        ' which field or call failed.
        MsgBox("Error at " & strError & " on Retrieve Overall Database Settings. Error: " & Err.Description, vbOKOnly, "torvolio Sync")
        ' Closing here covers failures that happen before the normal Close_Records. Resume
        ' PROC_EXIT then clears the error and restores bolFirstTimeUp.
        Close_Records(rstDatabaseSettings)
        Resume PROC_EXIT

    End Sub
End Class
