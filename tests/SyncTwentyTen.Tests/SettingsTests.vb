Imports Microsoft.Win32

''' <summary>Settings edited in the main window, saved, and read back on the next start.</summary>
Public Class SettingsTests
    Inherits MainWindowTest

    ''' <summary>
    ''' Starts on the sample database so a user is selected; each setting is changed, Restart closes
    ''' the window as the user does, and the new window must show the same values.
    ''' </summary>
    <Fact>
    Public Sub UserAndGeneralSettingsAreSavedAndReadBack()
        Dim oMainWindow As frmMain = Start_With_Sample_Database()
        Assert.Equal("Alex Admin", oMainWindow.ListUsers.SelectedItems(0).Text)

        oMainWindow.chkDisableContactDetails.Checked = True
        oMainWindow.chkIntegratedEmailsTagEnabled.Checked = True
        oMainWindow.txtIntegratedEmailsTag.Text = "[synced]"
        oMainWindow.txtUserNotes.Text = "Alex's notes"
        oMainWindow.ComboUserFileAsChoice.SelectedIndex = 3
        ' Flips the box rather than setting it, so the check holds whatever its starting value;
        ' bolNotes keeps the value to expect.
        oMainWindow.chkActivitiesBodyTextNotes.Checked = Not oMainWindow.chkActivitiesBodyTextNotes.Checked
        Dim bolNotes As Boolean = oMainWindow.chkActivitiesBodyTextNotes.Checked
        oMainWindow.chkMergePhoneNumbers.Checked = True
        oMainWindow = Restart(oMainWindow)

        Assert.True(oMainWindow.chkDisableContactDetails.Checked)
        Assert.True(oMainWindow.chkIntegratedEmailsTagEnabled.Checked)
        Assert.Equal("[synced]", oMainWindow.txtIntegratedEmailsTag.Text)
        Assert.Equal("Alex's notes", oMainWindow.txtUserNotes.Text)
        Assert.Equal(3, oMainWindow.ComboUserFileAsChoice.SelectedIndex)
        Assert.Equal(bolNotes, oMainWindow.chkActivitiesBodyTextNotes.Checked)
        Assert.True(oMainWindow.chkMergePhoneNumbers.Checked)
    End Sub

    ''' <summary>
    ''' After the restart, the marker list must hold one entry fewer and the new inbox exclusion
    ''' must come first.
    ''' </summary>
    <Fact>
    Public Sub BouncedEmailMarkersAndInboxExclusionsAreSavedAndReadBack()
        Dim oMainWindow As frmMain = Start_With_Sample_Database()
        Show_Page(oMainWindow.ListBouncedEmailsMarkers)
        ' The Add button lies on the page, where the user reaches it.
        Assert.True(oMainWindow.TabPage34.ClientRectangle.Contains(oMainWindow.Button34.Bounds))
        Click(oMainWindow.Button5)
        ' Counted after Button5's click, as the baseline for the restart's count of iMarkers - 1.
        Dim iMarkers As Integer = oMainWindow.ListBouncedEmailsMarkers.Items.Count
        Assert.True(iMarkers > 40)
        Dim strRemoved As String = oMainWindow.ListBouncedEmailsMarkers.Items(0).Text
        ' Only the first item is selected before Button33's click, so exactly that text must be
        ' gone after the restart.
        oMainWindow.ListBouncedEmailsMarkers.Items(0).Selected = True
        Click(oMainWindow.Button33)
        ' Set before Button53's click: the timer posts Answer for the new form, and this handler
        ' fills the exclusion dialog, confirms it with Button1 and closes it. Returning True skips
        ' Answer's default handling, while every other form returns False and keeps it.
        OnForm = Function(oForm)
                     Dim oDialog As frmInboxAddException = TryCast(oForm, frmInboxAddException)
                     If oDialog Is Nothing Then Return False
                     oDialog.txtFieldValue.Text = "newsletter"
                     ' Index 4 is the choice the restart must show as "in" in the exclusion's
                     ' second column.
                     oDialog.ComboCondition.SelectedIndex = 4
                     oDialog.ComboEmailField.Text = "Subject"
                     oDialog.Button1.PerformClick()
                     oDialog.Close()
                     Return True
                 End Function
        Click(oMainWindow.Button53)
        oMainWindow = Restart(oMainWindow)

        Assert.Equal(iMarkers - 1, oMainWindow.ListBouncedEmailsMarkers.Items.Count)
        Assert.DoesNotContain(strRemoved, oMainWindow.ListBouncedEmailsMarkers.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
        Dim oExclusion As ListViewItem = oMainWindow.ListInboxExclusions.Items(0)
        Assert.Equal({"newsletter", "in", "Subject"}, {oExclusion.Text, oExclusion.SubItems(1).Text, oExclusion.SubItems(2).Text})
    End Sub

    ''' <summary>
    ''' There is no restart here: choosing an activity that has no history types must empty both
    ''' history type combos at once.
    ''' </summary>
    <Fact>
    Public Sub AnEmailActivityWithoutHistoryTypesLeavesTheHistoryTypeEmpty()
        Dim oMainWindow As frmMain = Start_With_Sample_Database()
        oMainWindow.ComboDefaultInboxActivity.SelectedItem = "Personal Activity"
        oMainWindow.ComboDefaultSentItemsActivity.SelectedItem = "Personal Activity"

        Assert.Empty(oMainWindow.ComboInboxHistoryType.Items)
        Assert.Empty(oMainWindow.ComboSentItemsHistoryType.Items)
    End Sub

    <Fact>
    Public Sub SettingsMenuTogglesAndValuesAreKeptInTheRegistry()
        Dim oMainWindow As frmMain = Start()
        Assert.True(oMainWindow.MenuItem146.Checked)
        ' Answers only a modal form that has an accept button and exactly one TextBox, typing "12"
        ' and confirming; all other forms still get the default answers.
        OnForm = Function(oForm)
                     If Not oForm.Modal OrElse oForm.AcceptButton Is Nothing OrElse oForm.Controls.OfType(Of TextBox).Count <> 1 Then Return False
                     oForm.Controls.OfType(Of TextBox).First().Text = "12"
                     oForm.AcceptButton.PerformClick()
                     Return True
                 End Function

        ' One click unchecks MenuItem146, MenuItem148's prompt receives 12, and after
        ' MenuItem125's click the test expects "True" stored under Sync_ACT_When_Done.
        Click(oMainWindow.MenuItem146)
        Click(oMainWindow.MenuItem148)
        Click(oMainWindow.MenuItem125)
        oMainWindow = Restart(oMainWindow)

        Assert.False(oMainWindow.MenuItem146.Checked)
        Assert.Equal("Detection Percentage Marker: 12%", oMainWindow.MenuItem148.Text)
        ' Read straight from the Settings key, so the stored string itself is checked, not the
        ' window.
        Assert.Equal("True", Registry_Value("Sync_ACT_When_Done"))
    End Sub
End Class
