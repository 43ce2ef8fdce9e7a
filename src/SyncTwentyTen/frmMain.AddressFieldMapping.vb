' Handles menu commands and control events for the main form's settings screens: address combo
' boxes are mapped to field IDs shown in paired text boxes, log and index-database locations are
' stored in numbered registry slots, and license and registration menus hand off to other forms
' and routines. Nearly every edit passes through Check_If_User_Can_Modify_Settings, which may show
' a password dialog, and its result is stored in one of several change flags. Those flags are
' bolDatabaseSettingsChanged, bolUserSettingsChanged, bolUserSettingSyncChanged and
' bolUserSettingBodyTextChanged, and MenuItem32 reads them to save pending changes before it opens
' the clean-up dialog. While bolFirstTimeUp is True, most handlers return at once, so filling
' controls from code neither prompts nor sets flags. Two group check boxes exclude each other by
' clearing the partner, and several handlers reset the intelligent update dates to
' d_ACT_BeginDate.
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Flips the check mark by hand, because MenuItem does not toggle itself. It then stores the
    ''' new state in registry slot 70 and sets Log_Filename to match that state.
    ''' </summary>
    Private Sub MenuItem112_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem112.Click
        If MenuItem112.Checked = True Then
            MenuItem112.Checked = False
        Else
            MenuItem112.Checked = True
        End If
        Set_Registry_Data(70, MenuItem112.Checked)
        If MenuItem112.Checked = False Then
            ' When unchecked, every run shares the single fixed log name.
            Log_Filename = "pcrmlog.txt"
        Else
            ' DatePart returns plain integers, so the parts have no zero padding: month 3, day 5,
            ' hour 9 and minute 7 give a suffix ending in -3-5-9-7. The stamp reflects the moment
            ' of this click, so two switches within the same minute produce the same name.
            Dim varSuffix As String = DatePart(DateInterval.Year, Now) & "-" & DatePart(DateInterval.Month, Now) & "-" & DatePart(DateInterval.Day, Now) & "-" & DatePart(DateInterval.Hour, Now) & "-" & DatePart(DateInterval.Minute, Now)
            Log_Filename = "pcrmlog-" & varSuffix & ".txt"
        End If
    End Sub

    ''' <summary>
    ''' Lets the user pick the log folder and stores it in registry slot 78. A backslash is appended
    ''' to the path before it is written.
    ''' </summary>
    Private Sub MenuItem110_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem110.Click
        ' Any runtime error jumps to ErrorFound, which resumes at ErrorExit, so the handler ends
        ' quietly and nothing past the failing step is saved.
        On Error GoTo ErrorFound
        Dim OurFolderBrowse As New System.Windows.Forms.FolderBrowserDialog
        Dim strLogLocation As String

        strLogLocation = Get_Application_Registry_Data(78)
        ' The earlier folder is preselected only when slot 78 holds text; an empty value leaves
        ' the dialog's own default.
        If Len(strLogLocation) > 0 Then OurFolderBrowse.SelectedPath = strLogLocation

        ' The dialog's return value is not read. The path test below decides whether to save, so a
        ' cancel that leaves a preselected path still writes that path back.
        OurFolderBrowse.ShowDialog()

        If OurFolderBrowse.SelectedPath <> "" Then
            Set_Registry_Data(78, OurFolderBrowse.SelectedPath & "\")
        End If
ErrorExit:
        Exit Sub
ErrorFound:
        Resume ErrorExit
    End Sub

    Private Sub MenuItem113_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem113.Click

    End Sub

    Private Sub MenuItem121_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem121.Click
        ' Every argument is a literal, so this menu always requests the same activation;
        ' Activate_The_License decides what the values mean.
        Activate_The_License(3816, "LICENSE_KEY_1", "LICENSE_KEY_2", "LICENSE_KEY_3", 277, 5, "Add 5 Users", "")
    End Sub

    Private Sub MenuItem122_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem122.Click
        ' The permission check runs before the error handler is armed, so a refusal returns
        ' without opening the file dialog.
        If Check_If_User_Can_Modify_Settings() = False Then Exit Sub
        On Error GoTo ErrorFound
        Dim ACCESSDIALOG As New OpenFileDialog
        ACCESSDIALOG.DefaultExt = "accdb"
        ACCESSDIALOG.Filter = "torvolio Sync Index Database (*.accdb)|*.accdb"
        ACCESSDIALOG.AutoUpgradeEnabled = True
        ACCESSDIALOG.ShowDialog()
        ' A cancelled dialog leaves FileName empty, so nothing is stored and the program keeps
        ' running.
        If Len(ACCESSDIALOG.FileName) > 0 Then
            ' Slot 2 receives the full path of the chosen .accdb file, and the message below asks
            ' for a restart before it is used.
            Set_Registry_Data(2, ACCESSDIALOG.FileName)
            ' End follows this message and stops the process at once, so pending change flags in
            ' this form are never saved and form closing events do not run.
            MsgBox("torvolio Sync needs to exit. Please restart the software from the Start menu.")

            End

        End If
ErrorExit:
        Exit Sub
ErrorFound:
        Resume ErrorExit
    End Sub

    ''' <summary>
    ''' Shared pattern for every address combo. On first load nothing happens. Otherwise the
    ''' permission result replaces bolDatabaseSettingsChanged; a refusal calls
    ''' Display_General_Database_Settings, and an approval copies the matching field ID into the
    ''' paired text box. KeyPress fires before the typed character reaches the combo, so this lookup
    ''' uses the text as it stood before the keystroke.
    ''' </summary>
    Private Sub ComboBusinessAddress1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBusinessAddress1.KeyPress
        ' While bolFirstTimeUp is True the handler does nothing, so values put into the combo
        ' during loading cause no prompt and set no flag.
        If bolFirstTimeUp = True Then Exit Sub
        ' The flag is overwritten, not combined, so it holds the latest outcome: False after a
        ' refusal and True after an approval.
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolDatabaseSettingsChanged = False Then
            ' A refusal records no new mapping and hands the screen to
            ' Display_General_Database_Settings instead.
            Display_General_Database_Settings()
        Else
            txtBusinessAddress1Field.Text = Get_ACT_Field_ID_From_Field_Name(ComboBusinessAddress1.Text)
        End If
    End Sub

    ''' <summary>
    ''' Selecting from the list takes the same route, and here the combo text is already the chosen
    ''' item, so the lookup receives the full field name.
    ''' </summary>
    Private Sub ComboBusinessAddress1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBusinessAddress1.SelectedIndexChanged
        If bolFirstTimeUp = True Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolDatabaseSettingsChanged = False Then
            Display_General_Database_Settings()
        Else
            txtBusinessAddress1Field.Text = Get_ACT_Field_ID_From_Field_Name(ComboBusinessAddress1.Text)
        End If
    End Sub
    ''' <summary>
    ''' Finds the ListFieldsToConvert row whose text equals the given name and returns part 1 of the
    ''' coded string held in that row's Tag. The loop visits every row without stopping, so if two
    ''' rows share a name, the last one wins. When no row matches, the result is an empty string,
    ''' which then blanks the paired text box.
    ''' </summary>
    Private Function Get_ACT_Field_ID_From_Field_Name(ByVal strACTFieldName As String) As String
        Dim OneListItem As ListViewItem

        ' This default result is kept when no row matches, including an empty name that no row
        ' carries.
        Get_ACT_Field_ID_From_Field_Name = ""
        For Each OneListItem In ListFieldsToConvert.Items
            If OneListItem.Text = strACTFieldName Then
                ' Tag is passed as an Object to Get_Item_From_Coded_String. The part it returns is
                ' the ID that the caller shows to the user.
                Get_ACT_Field_ID_From_Field_Name = Get_Item_From_Coded_String(OneListItem.Tag, 1)
            End If
        Next
    End Function

    ''' <summary>
    ''' Second business address line; both handlers of this pair write txtBusinessAddress2Field, so
    ''' typed and picked values land in the same box.
    ''' </summary>
    Private Sub ComboBusinessAddress2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBusinessAddress2.KeyPress
        If bolFirstTimeUp = True Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolDatabaseSettingsChanged = False Then
            Display_General_Database_Settings()
        Else
            txtBusinessAddress2Field.Text = Get_ACT_Field_ID_From_Field_Name(ComboBusinessAddress2.Text)
        End If
    End Sub

    ''' <summary>
    ''' SelectedIndexChanged also fires when code sets SelectedIndex, which is why loading relies on
    ''' the bolFirstTimeUp guard at the top.
    ''' </summary>
    Private Sub ComboBusinessAddress2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBusinessAddress2.SelectedIndexChanged
        If bolFirstTimeUp = True Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolDatabaseSettingsChanged = False Then
            Display_General_Database_Settings()
        Else
            txtBusinessAddress2Field.Text = Get_ACT_Field_ID_From_Field_Name(ComboBusinessAddress2.Text)
        End If
    End Sub
    ''' <summary>
    ''' Third business address line, written to txtBusinessAddress3Field; a name with no list row
    ''' leaves that box empty.
    ''' </summary>
    Private Sub ComboBusinessAddress3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBusinessAddress3.KeyPress
        If bolFirstTimeUp = True Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolDatabaseSettingsChanged = False Then
            Display_General_Database_Settings()
        Else
            txtBusinessAddress3Field.Text = Get_ACT_Field_ID_From_Field_Name(ComboBusinessAddress3.Text)
        End If
    End Sub

    Private Sub ComboBusinessAddress3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBusinessAddress3.SelectedIndexChanged
        If bolFirstTimeUp = True Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolDatabaseSettingsChanged = False Then
            Display_General_Database_Settings()
        Else
            txtBusinessAddress3Field.Text = Get_ACT_Field_ID_From_Field_Name(ComboBusinessAddress3.Text)
        End If
    End Sub

    ''' <summary>
    ''' The home address street lines start here; each of the three pairs owns one box, from
    ''' txtHomeAddress1Field to txtHomeAddress3Field.
    ''' </summary>
    Private Sub ComboHomeAddress1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboHomeAddress1.KeyPress
        If bolFirstTimeUp = True Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolDatabaseSettingsChanged = False Then
            Display_General_Database_Settings()
        Else
            txtHomeAddress1Field.Text = Get_ACT_Field_ID_From_Field_Name(ComboHomeAddress1.Text)
        End If
    End Sub

    Private Sub ComboHomeAddress1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboHomeAddress1.SelectedIndexChanged
        If bolFirstTimeUp = True Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolDatabaseSettingsChanged = False Then
            Display_General_Database_Settings()
        Else
            txtHomeAddress1Field.Text = Get_ACT_Field_ID_From_Field_Name(ComboHomeAddress1.Text)
        End If
    End Sub
    ''' <summary>
    ''' Second home line, mapped into txtHomeAddress2Field only after the permission check succeeds.
    ''' </summary>
    Private Sub ComboHomeAddress2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboHomeAddress2.KeyPress
        If bolFirstTimeUp = True Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolDatabaseSettingsChanged = False Then
            Display_General_Database_Settings()
        Else
            txtHomeAddress2Field.Text = Get_ACT_Field_ID_From_Field_Name(ComboHomeAddress2.Text)
        End If
    End Sub

    Private Sub ComboHomeAddress2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboHomeAddress2.SelectedIndexChanged
        If bolFirstTimeUp = True Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolDatabaseSettingsChanged = False Then
            Display_General_Database_Settings()
        Else
            txtHomeAddress2Field.Text = Get_ACT_Field_ID_From_Field_Name(ComboHomeAddress2.Text)
        End If
    End Sub
    ''' <summary>
    ''' Third home line; a refusal leaves txtHomeAddress3Field untouched.
    ''' </summary>
    Private Sub ComboHomeAddress3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboHomeAddress3.KeyPress
        If bolFirstTimeUp = True Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolDatabaseSettingsChanged = False Then
            Display_General_Database_Settings()
        Else
            txtHomeAddress3Field.Text = Get_ACT_Field_ID_From_Field_Name(ComboHomeAddress3.Text)
        End If
    End Sub

    Private Sub ComboHomeAddress3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboHomeAddress3.SelectedIndexChanged
        If bolFirstTimeUp = True Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolDatabaseSettingsChanged = False Then
            Display_General_Database_Settings()
        Else
            txtHomeAddress3Field.Text = Get_ACT_Field_ID_From_Field_Name(ComboHomeAddress3.Text)
        End If
    End Sub

    ''' <summary>
    ''' The other-address street lines reuse the same lookup and checks, and the first line writes
    ''' txtOtherAddress1Field.
    ''' </summary>
    Private Sub ComboOtherAddress1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboOtherAddress1.KeyPress
        If bolFirstTimeUp = True Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolDatabaseSettingsChanged = False Then
            Display_General_Database_Settings()
        Else
            txtOtherAddress1Field.Text = Get_ACT_Field_ID_From_Field_Name(ComboOtherAddress1.Text)
        End If
    End Sub

    Private Sub ComboOtherAddress1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboOtherAddress1.SelectedIndexChanged
        If bolFirstTimeUp = True Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolDatabaseSettingsChanged = False Then
            Display_General_Database_Settings()
        Else
            txtOtherAddress1Field.Text = Get_ACT_Field_ID_From_Field_Name(ComboOtherAddress1.Text)
        End If
    End Sub
    ''' <summary>
    ''' Second other-address line, written to txtOtherAddress2Field.
    ''' </summary>
    Private Sub ComboOtherAddress2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboOtherAddress2.KeyPress
        If bolFirstTimeUp = True Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolDatabaseSettingsChanged = False Then
            Display_General_Database_Settings()
        Else
            txtOtherAddress2Field.Text = Get_ACT_Field_ID_From_Field_Name(ComboOtherAddress2.Text)
        End If
    End Sub

    Private Sub ComboOtherAddress2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboOtherAddress2.SelectedIndexChanged
        If bolFirstTimeUp = True Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolDatabaseSettingsChanged = False Then
            Display_General_Database_Settings()
        Else
            txtOtherAddress2Field.Text = Get_ACT_Field_ID_From_Field_Name(ComboOtherAddress2.Text)
        End If
    End Sub
    ''' <summary>
    ''' Third other-address line, written to txtOtherAddress3Field.
    ''' </summary>
    Private Sub ComboOtherAddress3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboOtherAddress3.KeyPress
        If bolFirstTimeUp = True Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolDatabaseSettingsChanged = False Then
            Display_General_Database_Settings()
        Else
            txtOtherAddress3Field.Text = Get_ACT_Field_ID_From_Field_Name(ComboOtherAddress3.Text)
        End If
    End Sub

    Private Sub ComboOtherAddress3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboOtherAddress3.SelectedIndexChanged
        If bolFirstTimeUp = True Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolDatabaseSettingsChanged = False Then
            Display_General_Database_Settings()
        Else
            txtOtherAddress3Field.Text = Get_ACT_Field_ID_From_Field_Name(ComboOtherAddress3.Text)
        End If
    End Sub

    ''' <summary>
    ''' Text edits here only set the change flag. Nothing is written until a save routine acts on
    ''' that flag, as MenuItem32 does.
    ''' </summary>
    Private Sub txtOutlookOwnerName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOutlookOwnerName.TextChanged
        If bolFirstTimeUp = True Then Exit Sub
        bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    ''' <summary>
    ''' Unlike most handlers here, this one skips only the permission check during first load. When
    ''' bolUseBannerSetting is True, the contact update date is reset even while loading.
    ''' </summary>
    Private Sub chkContactsAddNewACTToOutlook_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkContactsAddNewACTToOutlook.CheckedChanged
        If bolFirstTimeUp = False Then bolUserSettingSyncChanged = Check_If_User_Can_Modify_Settings()
        ' The date reset does not look at the flag, so it happens even after a refused permission
        ' check.
        If bolUseBannerSetting = True Then d_Intelligent_Contact_Update_Date.Value = d_ACT_BeginDate
    End Sub

    ''' <summary>
    ''' Calendar counterpart of the contact handler above; it resets
    ''' d_Intelligent_Calendar_Update_Date under the same rules.
    ''' </summary>
    Private Sub chkActivitiesAddNewACTToOutlook_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkActivitiesAddNewACTToOutlook.CheckedChanged
        If bolFirstTimeUp = False Then bolUserSettingSyncChanged = Check_If_User_Can_Modify_Settings()
        If bolUseBannerSetting = True Then d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
    End Sub

    ''' <summary>
    ''' Pending database settings and user settings are saved before frmOutlookClean opens modally.
    ''' An invalid license returns before any saving.
    ''' </summary>
    Private Sub MenuItem32_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem32.Click
        If bolValidLicense = False Then
            MsgBox("License has either expired or is invalid. Click on Registration->Purchase to purchase a license.", MsgBoxStyle.OkOnly, "torvolio Sync")
            Exit Sub
        End If
        If bolDatabaseSettingsChanged = True Then Update_ALL_Database_Settings()
        ' Any one of the three user flags triggers a single combined save, which is passed the
        ' literal "Enabled 5".
        If bolUserSettingsChanged = True Or bolUserSettingSyncChanged = True Or bolUserSettingBodyTextChanged = True Then Update_All_User_Settings("Enabled 5")
        Dim RemoveOutlookContact As New frmOutlookClean
        RemoveOutlookContact.ShowDialog()
    End Sub

    Private Sub MenuItem46_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem46.Click
        ' Settings permission is needed before frmRemoveCustomUsers opens; a refusal shows its
        ' message inside the check and returns here.
        If Check_If_User_Can_Modify_Settings() = False Then
            Exit Sub
        End If
        Dim NewForm As New frmRemoveCustomUsers
        NewForm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Enabling the primary group name clears add-activity-related-contacts, the reverse of the
    ''' rule in chkGroupAddActivityRelatedContacts_CheckedChanged.
    ''' </summary>
    Private Sub CheckBox6_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGroupPrimaryGroupNameEnable.CheckedChanged
        ' Skipped during load, so restoring a saved checked state does not clear the partner box.
        If bolFirstTimeUp = True Then Exit Sub
        bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolUserSettingsChanged = True Then
            If chkGroupPrimaryGroupNameEnable.Checked = True Then
                ' Only a real change raises the partner's CheckedChanged. That handler resets both
                ' update dates because it sees the flag set, and its own exclusion step does
                ' nothing once the partner is unchecked.
                chkGroupAddActivityRelatedContacts.Checked = False
            End If
        End If
    End Sub


    ''' <summary>
    ''' Home city, state, postal code and country use the same pattern; they write
    ''' txtHomeAddressCity and its siblings, which lack the Field suffix of the street-line boxes.
    ''' </summary>
    Private Sub ComboHomeAddressCity_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboHomeAddressCity.KeyPress
        If bolFirstTimeUp = True Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolDatabaseSettingsChanged = False Then
            Display_General_Database_Settings()
        Else
            txtHomeAddressCity.Text = Get_ACT_Field_ID_From_Field_Name(ComboHomeAddressCity.Text)
        End If
    End Sub

    Private Sub ComboHomeAddressCity_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboHomeAddressCity.SelectedIndexChanged
        If bolFirstTimeUp = True Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolDatabaseSettingsChanged = False Then
            Display_General_Database_Settings()
        Else
            txtHomeAddressCity.Text = Get_ACT_Field_ID_From_Field_Name(ComboHomeAddressCity.Text)
        End If
    End Sub
    ''' <summary>
    ''' Home state mapping, written to txtHomeAddressState.
    ''' </summary>
    Private Sub ComboHomeAddressState_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboHomeAddressState.KeyPress
        If bolFirstTimeUp = True Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolDatabaseSettingsChanged = False Then
            Display_General_Database_Settings()
        Else
            txtHomeAddressState.Text = Get_ACT_Field_ID_From_Field_Name(ComboHomeAddressState.Text)
        End If
    End Sub

    Private Sub ComboHomeAddressState_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboHomeAddressState.SelectedIndexChanged
        If bolFirstTimeUp = True Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolDatabaseSettingsChanged = False Then
            Display_General_Database_Settings()
        Else
            txtHomeAddressState.Text = Get_ACT_Field_ID_From_Field_Name(ComboHomeAddressState.Text)
        End If
    End Sub
    ''' <summary>
    ''' Home postal code mapping, written to txtHomeAddressPostalCode.
    ''' </summary>
    Private Sub ComboHomeAddressPostalCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboHomeAddressPostalCode.KeyPress
        If bolFirstTimeUp = True Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolDatabaseSettingsChanged = False Then
            Display_General_Database_Settings()
        Else
            txtHomeAddressPostalCode.Text = Get_ACT_Field_ID_From_Field_Name(ComboHomeAddressPostalCode.Text)
        End If
    End Sub

    Private Sub ComboHomeAddressPostalCode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboHomeAddressPostalCode.SelectedIndexChanged
        If bolFirstTimeUp = True Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolDatabaseSettingsChanged = False Then
            Display_General_Database_Settings()
        Else
            txtHomeAddressPostalCode.Text = Get_ACT_Field_ID_From_Field_Name(ComboHomeAddressPostalCode.Text)
        End If
    End Sub
    ''' <summary>
    ''' Home country mapping, written to txtHomeAddressCountry.
    ''' </summary>
    Private Sub ComboHomeAddressCountry_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboHomeAddressCountry.KeyPress
        If bolFirstTimeUp = True Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolDatabaseSettingsChanged = False Then
            Display_General_Database_Settings()
        Else
            txtHomeAddressCountry.Text = Get_ACT_Field_ID_From_Field_Name(ComboHomeAddressCountry.Text)
        End If
    End Sub

    Private Sub ComboHomeAddressCountry_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboHomeAddressCountry.SelectedIndexChanged
        If bolFirstTimeUp = True Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolDatabaseSettingsChanged = False Then
            Display_General_Database_Settings()
        Else
            txtHomeAddressCountry.Text = Get_ACT_Field_ID_From_Field_Name(ComboHomeAddressCountry.Text)
        End If
    End Sub

    ''' <summary>
    ''' Business city, state, postal code and country follow, and each writes its own
    ''' txtBusinessAddress box.
    ''' </summary>
    Private Sub ComboBusinessAddressCity_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBusinessAddressCity.KeyPress
        If bolFirstTimeUp = True Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolDatabaseSettingsChanged = False Then
            Display_General_Database_Settings()
        Else
            txtBusinessAddressCity.Text = Get_ACT_Field_ID_From_Field_Name(ComboBusinessAddressCity.Text)
        End If
    End Sub

    Private Sub ComboBusinessAddressCity_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBusinessAddressCity.SelectedIndexChanged
        If bolFirstTimeUp = True Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolDatabaseSettingsChanged = False Then
            Display_General_Database_Settings()
        Else
            txtBusinessAddressCity.Text = Get_ACT_Field_ID_From_Field_Name(ComboBusinessAddressCity.Text)
        End If
    End Sub
    ''' <summary>
    ''' Business state mapping, written to txtBusinessAddressState.
    ''' </summary>
    Private Sub ComboBusinessAddressState_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBusinessAddressState.KeyPress
        If bolFirstTimeUp = True Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolDatabaseSettingsChanged = False Then
            Display_General_Database_Settings()
        Else
            txtBusinessAddressState.Text = Get_ACT_Field_ID_From_Field_Name(ComboBusinessAddressState.Text)
        End If
    End Sub

    Private Sub ComboBusinessAddressState_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBusinessAddressState.SelectedIndexChanged
        If bolFirstTimeUp = True Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolDatabaseSettingsChanged = False Then
            Display_General_Database_Settings()
        Else
            txtBusinessAddressState.Text = Get_ACT_Field_ID_From_Field_Name(ComboBusinessAddressState.Text)
        End If
    End Sub
    ''' <summary>
    ''' Business postal code mapping, written to txtBusinessAddressPostalCode.
    ''' </summary>
    Private Sub ComboBusinessAddressPostalCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBusinessAddressPostalCode.KeyPress
        If bolFirstTimeUp = True Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolDatabaseSettingsChanged = False Then
            Display_General_Database_Settings()
        Else
            txtBusinessAddressPostalCode.Text = Get_ACT_Field_ID_From_Field_Name(ComboBusinessAddressPostalCode.Text)
        End If
    End Sub

    Private Sub ComboBusinessAddressPostalCode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBusinessAddressPostalCode.SelectedIndexChanged
        If bolFirstTimeUp = True Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolDatabaseSettingsChanged = False Then
            Display_General_Database_Settings()
        Else
            txtBusinessAddressPostalCode.Text = Get_ACT_Field_ID_From_Field_Name(ComboBusinessAddressPostalCode.Text)
        End If
    End Sub
    ''' <summary>
    ''' Business country mapping, written to txtBusinessAddressCountry.
    ''' </summary>
    Private Sub ComboBusinessAddressCountry_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBusinessAddressCountry.KeyPress
        If bolFirstTimeUp = True Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolDatabaseSettingsChanged = False Then
            Display_General_Database_Settings()
        Else
            txtBusinessAddressCountry.Text = Get_ACT_Field_ID_From_Field_Name(ComboBusinessAddressCountry.Text)
        End If
    End Sub

    Private Sub ComboBusinessAddressCountry_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBusinessAddressCountry.SelectedIndexChanged
        If bolFirstTimeUp = True Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolDatabaseSettingsChanged = False Then
            Display_General_Database_Settings()
        Else
            txtBusinessAddressCountry.Text = Get_ACT_Field_ID_From_Field_Name(ComboBusinessAddressCountry.Text)
        End If
    End Sub

    ''' <summary>
    ''' Other-address city maps ComboOtherCity into txtOtherAddressCity. Combo and box names differ
    ''' in this group, so pair them carefully when editing.
    ''' </summary>
    Private Sub ComboOtherCity_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboOtherCity.KeyPress
        If bolFirstTimeUp = True Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolDatabaseSettingsChanged = False Then
            Display_General_Database_Settings()
        Else
            txtOtherAddressCity.Text = Get_ACT_Field_ID_From_Field_Name(ComboOtherCity.Text)
        End If
    End Sub

    Private Sub ComboOtherCity_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboOtherCity.SelectedIndexChanged
        If bolFirstTimeUp = True Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolDatabaseSettingsChanged = False Then
            Display_General_Database_Settings()
        Else
            txtOtherAddressCity.Text = Get_ACT_Field_ID_From_Field_Name(ComboOtherCity.Text)
        End If
    End Sub
    ''' <summary>
    ''' Other state maps ComboOtherState into txtOtherAddressState.
    ''' </summary>
    Private Sub ComboOtherState_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboOtherState.KeyPress
        If bolFirstTimeUp = True Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolDatabaseSettingsChanged = False Then
            Display_General_Database_Settings()
        Else
            txtOtherAddressState.Text = Get_ACT_Field_ID_From_Field_Name(ComboOtherState.Text)
        End If
    End Sub

    Private Sub ComboOtherState_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboOtherState.SelectedIndexChanged
        If bolFirstTimeUp = True Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolDatabaseSettingsChanged = False Then
            Display_General_Database_Settings()
        Else
            txtOtherAddressState.Text = Get_ACT_Field_ID_From_Field_Name(ComboOtherState.Text)
        End If
    End Sub
    ''' <summary>
    ''' Other postal code maps ComboOtherPostalCode into txtOtherAddressPostalCode.
    ''' </summary>
    Private Sub ComboOtherPostalCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboOtherPostalCode.KeyPress
        If bolFirstTimeUp = True Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolDatabaseSettingsChanged = False Then
            Display_General_Database_Settings()
        Else
            txtOtherAddressPostalCode.Text = Get_ACT_Field_ID_From_Field_Name(ComboOtherPostalCode.Text)
        End If
    End Sub

    Private Sub ComboOtherPostalCode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboOtherPostalCode.SelectedIndexChanged
        If bolFirstTimeUp = True Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolDatabaseSettingsChanged = False Then
            Display_General_Database_Settings()
        Else
            txtOtherAddressPostalCode.Text = Get_ACT_Field_ID_From_Field_Name(ComboOtherPostalCode.Text)
        End If
    End Sub
    ''' <summary>
    ''' Other country maps ComboOtherAddressCountry into txtOtherAddressCountry.
    ''' </summary>
    Private Sub ComboOtherAddressCountry_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboOtherAddressCountry.KeyPress
        If bolFirstTimeUp = True Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolDatabaseSettingsChanged = False Then
            Display_General_Database_Settings()
        Else
            txtOtherAddressCountry.Text = Get_ACT_Field_ID_From_Field_Name(ComboOtherAddressCountry.Text)
        End If
    End Sub

    Private Sub ComboOtherAddressCountry_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboOtherAddressCountry.SelectedIndexChanged
        If bolFirstTimeUp = True Then Exit Sub
        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolDatabaseSettingsChanged = False Then
            Display_General_Database_Settings()
        Else
            txtOtherAddressCountry.Text = Get_ACT_Field_ID_From_Field_Name(ComboOtherAddressCountry.Text)
        End If
    End Sub

    ''' <summary>
    ''' During first load the flag keeps its previous value, and the dates may still be reset.
    ''' </summary>
    Private Sub chkGroupAddActivityRelatedContacts_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkGroupAddActivityRelatedContacts.CheckedChanged
        If bolFirstTimeUp = False Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolUserSettingsChanged = True Then
            ' Any change to this box, whether checked or unchecked, sends both update dates back
            ' to d_ACT_BeginDate.
            d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
            d_Intelligent_Contact_Update_Date.Value = d_ACT_BeginDate
            ' Add-activity-related-contacts and primary-group-name exclude each other. Unchecking
            ' the partner box raises that box's own CheckedChanged.
            If chkGroupAddActivityRelatedContacts.Checked = True Then
                ' The partner's handler acts only while its own box is checked, so this assignment
                ' cannot bounce back and uncheck this box.
                chkGroupPrimaryGroupNameEnable.Checked = False
            End If
        End If
    End Sub

    Private Sub MenuItem33_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem33.Click
        ' Opens the interface password dialog modally from this menu.
        Dim frmSetInterfacePassword1 As New frmSetInterfacePassword
        frmSetInterfacePassword.ShowDialog()
    End Sub

    ''' <summary>
    ''' Returns True at once when no settings password is set, or when
    ''' bolSettingsPasswordSucessLogin is already True. Otherwise it shows frmUserSettingsPassword
    ''' modally and reads that flag again once the dialog closes. Callers store the result in a
    ''' change flag, so every handler here can raise the prompt.
    ''' </summary>
    Private Function Check_If_User_Can_Modify_Settings() As Boolean
        If bolSettingsPasswordEnabled = True Then
            If bolSettingsPasswordSucessLogin = False Then
                Dim frmUserSettingsPasword1 As New frmUserSettingsPassword
                frmUserSettingsPasword1.ShowDialog()
                ' The flag is read after the dialog closes; if it is True now, later calls take
                ' the no-prompt branch.
                If bolSettingsPasswordSucessLogin = False Then
                    Check_If_User_Can_Modify_Settings = False
                    ' A refusal also shows this message, so fast typing in a combo can prompt and
                    ' warn once for each key.
                    MsgBox("You do not have permission to modify the settings. No settings will be saved.", MsgBoxStyle.OkOnly, "torvolio Sync")
                Else
                    Check_If_User_Can_Modify_Settings = True
                End If
            Else
                Check_If_User_Can_Modify_Settings = True
            End If
        Else
            Check_If_User_Can_Modify_Settings = True
        End If
    End Function

    Private Sub ComboConversionType_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboConversionType.SelectedValueChanged

    End Sub

    Private Sub MenuItem96_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem96.Click
        ' The heading and the user count are assigned before the registration call runs; the count
        ' is the text "100+", not a number.
        Our_License_Manager.varSoftwareHeading = "torvolio Sync - More than 100 Users"
        Our_License_Manager.varNumUsers = "100+"
        Our_License_Manager.Web_Email_Registration()
    End Sub

    Private Sub TabControl4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl4.SelectedIndexChanged

    End Sub

    Private Sub MenuItem57_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem57.Click
        ' Shows frmCountryCode modally through its default instance.
        frmCountryCode.ShowDialog()
    End Sub

    Private Sub txtUserProfilePassword_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUserProfilePassword.TextChanged
        If bolFirstTimeUp = True Then Exit Sub
        ' Editing the profile password only sets the user change flag, after the permission check.
        bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub txtExchangeMailbox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtExchangeMailbox.TextChanged
        If bolFirstTimeUp = True Then Exit Sub
        ' Exchange mailbox edits follow the same rule: set the flag only.
        bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub txtExchangeServerName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtExchangeServerName.TextChanged
        If bolFirstTimeUp = True Then Exit Sub
        ' Exchange server name edits likewise only set the user change flag.
        bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

End Class
