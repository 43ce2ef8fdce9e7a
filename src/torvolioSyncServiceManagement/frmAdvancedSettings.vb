''' <summary>
''' Lets the user view and change settings kept in numbered registry entries, read and written
''' through Get_Application_Registry_Data and Set_Registry_Data. On load, each check box, text box
''' and path field is filled from its entry, with flags read through Get_Boolean_Checkmark.
''' Afterwards, each control's change or click handler writes the new value straight back to the
''' same entry number, so there is no separate save step. The register number in each handler must
''' match the one its control is loaded from in frmAdvancedSettings_Load.
''' </summary>
Public Class frmAdvancedSettings

    Private Sub chkLoginDatabase_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLoginDatabase.CheckedChanged

        ' CStr of the late-bound Checked value stores "True" or "False", the text that
        ' Get_Boolean_Checkmark later converts back to a Boolean; the other check box handlers
        ' follow the same pattern with their own register numbers.
        Set_Registry_Data(71, CStr(sender.Checked))

    End Sub

    Private Sub chkTimerDebug_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTimerDebug.CheckedChanged

        Set_Registry_Data(114, CStr(sender.Checked))

    End Sub

    Private Sub chkContactsACTToOutlook_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkContactsACTToOutlook.CheckedChanged

        Set_Registry_Data(72, CStr(sender.Checked))

    End Sub

    Private Sub chkContactsOutlookToACT_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkContactsOutlookToACT.CheckedChanged

        Set_Registry_Data(73, CStr(sender.Checked))

    End Sub

    Private Sub chkCalendarACTToOutlook_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCalendarACTToOutlook.CheckedChanged

        Set_Registry_Data(74, CStr(sender.Checked))

    End Sub

    Private Sub chkCalendarOutlookToACT_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCalendarOutlookToACT.CheckedChanged


        Set_Registry_Data(75, CStr(sender.Checked))

    End Sub

    Private Sub chkTasksACTToOutlook_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTasksACTToOutlook.CheckedChanged

        Set_Registry_Data(76, CStr(sender.Checked))

    End Sub

    Private Sub chkTasksOutlookToACT_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTasksOutlookToACT.CheckedChanged

        Set_Registry_Data(77, CStr(sender.Checked))

    End Sub

    Private Sub chkForceUpdate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkForceUpdate.CheckedChanged

        Set_Registry_Data(79, CStr(sender.Checked))

    End Sub

    Private Sub txtUser_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUser.TextChanged

    End Sub

    ''' <summary>
    ''' Lets the user pick the username that entry 110 holds, starting from its current value, and
    ''' mirrors the result in the read-only display txtUser.
    ''' </summary>
    Private Sub UserChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UserChange.Click
        Dim sValue As String = ""
        Dim vRes As MsgBoxResult

        sValue = Get_Application_Registry_Data(110)

        ' InputBox returns an empty string both for a blank entry and for Cancel, so either one
        ' leads to the clear prompt below.
        sValue = InputBox("Enter Username", "Enter Username to Debug", sValue)

        ' An empty answer never clears the entry silently: it is cleared only on Yes, and on No
        ' both the entry and txtUser are left unchanged.
        If Len(sValue) = 0 Then
            vRes = MsgBox("This will clear the username and stop debugging of the user data. Do you want to clear?", MsgBoxStyle.YesNo)
            If vRes = MsgBoxResult.Yes Then
                Set_Registry_Data(110, "")
                txtUser.Text = ""
            End If
        Else
            Set_Registry_Data(110, sValue)
            txtUser.Text = sValue
        End If

    End Sub

    Private Sub chkUserDebugContacts_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUserDebugContacts.CheckedChanged


        Set_Registry_Data(111, CStr(sender.Checked))

    End Sub

    Private Sub chkUserDebugCalendar_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUserDebugCalendar.CheckedChanged


        Set_Registry_Data(112, CStr(sender.Checked))

    End Sub

    Private Sub chkUserDebugTasks_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUserDebugTasks.CheckedChanged


        Set_Registry_Data(113, CStr(sender.Checked))

    End Sub

    ''' <summary>
    ''' Assigning Checked or Text here raises the matching change handlers whenever the value
    ''' differs from the designer default, so those handlers write the just-loaded values back to
    ''' the same entries.
    ''' </summary>
    Private Sub frmAdvancedSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        chkForceUpdate.Checked = Get_Boolean_Checkmark(79)

        chkLoginDatabase.Checked = Get_Boolean_Checkmark(71)

        chkTimerDebug.Checked = Get_Boolean_Checkmark(114)

        chkContactsACTToOutlook.Checked = Get_Boolean_Checkmark(72)
        chkContactsOutlookToACT.Checked = Get_Boolean_Checkmark(73)

        chkCalendarACTToOutlook.Checked = Get_Boolean_Checkmark(74)
        chkCalendarOutlookToACT.Checked = Get_Boolean_Checkmark(75)

        chkTasksACTToOutlook.Checked = Get_Boolean_Checkmark(76)
        chkTasksOutlookToACT.Checked = Get_Boolean_Checkmark(77)

        txtUser.Text = Get_Application_Registry_Data(110)

        chkUserDebugContacts.Checked = Get_Boolean_Checkmark(111)
        chkUserDebugCalendar.Checked = Get_Boolean_Checkmark(112)
        chkUserDebugTasks.Checked = Get_Boolean_Checkmark(113)

        ' The folder entries 0 and 11 are shown as stored; they are changed only through Button2
        ' and Button3.
        txtMyHomeDir.Text = Get_Application_Registry_Data(0)
        txtMyWorkDir.Text = Get_Application_Registry_Data(11)

        chkHungProcess.Checked = Get_Boolean_Checkmark(500)
        txtHungProcessTimer.Text = Get_Application_Registry_Data(501)

    End Sub
    ''' <summary>
    ''' Returns the stored flag for iRegister and repairs the entry when it can't be read: an empty
    ''' value, or one that fails conversion to Boolean, is rewritten as False and False is returned.
    ''' For example, "True" gives True, while "abc" raises a conversion error and gives False.
    ''' </summary>
    Private Function Get_Boolean_Checkmark(ByVal iRegister As Integer) As Boolean
        Dim sValue As String
        Dim bValue As Boolean

        sValue = Get_Application_Registry_Data(iRegister)
        If Len(sValue) = 0 Then
            bValue = False
            Set_Registry_Data(iRegister, False)
        Else
            ' Resume Next stays active to the end of the function, so the conversion error below
            ' is caught through Err.Number rather than thrown.
            On Error Resume Next
            ' The registry value is read a second time and converted implicitly from its string
            ' form to Boolean.
            bValue = Get_Application_Registry_Data(iRegister)
            If Err.Number <> 0 Then
                Err.Clear()
                bValue = False
                Set_Registry_Data(iRegister, False)
            End If


        End If


        Return bValue
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Me.Close()

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim dlgFolder As New FolderBrowserDialog
        Dim ret As DialogResult

        ret = dlgFolder.ShowDialog
        If ret = Windows.Forms.DialogResult.OK Then
            ' A trailing backslash is appended, so the stored path and the text box both end with
            ' a separator.
            Set_Registry_Data(0, dlgFolder.SelectedPath & "\")
            txtMyHomeDir.Text = dlgFolder.SelectedPath & "\"
        End If

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim dlgFolder As New FolderBrowserDialog
        Dim ret As DialogResult

        ret = dlgFolder.ShowDialog
        If ret = Windows.Forms.DialogResult.OK Then
            Set_Registry_Data(11, dlgFolder.SelectedPath & "\")
            txtMyWorkDir.Text = dlgFolder.SelectedPath & "\"
        End If

    End Sub

    Private Sub chkHungProcess_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHungProcess.CheckedChanged

        ' The Boolean is passed directly rather than through CStr, unlike the other check boxes.
        Set_Registry_Data(500, chkHungProcess.Checked)

        ' The timer interval can be edited only while hung-process handling is on.
        If chkHungProcess.Checked = True Then
            txtHungProcessTimer.Enabled = True
        Else
            txtHungProcessTimer.Enabled = False
        End If
    End Sub

    Private Sub txtHungProcessTimer_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtHungProcessTimer.TextChanged

        ' Every keystroke writes the current text to entry 501 as it is, with no check that it is
        ' a number.
        Set_Registry_Data(501, txtHungProcessTimer.Text)

    End Sub

End Class
