''' <summary>
''' The timing settings of the background manager: registry settings 2 to 7, the same ones the
''' service management window keeps. Saving reschedules the next sync through the tray form.
''' </summary>
Public Class frmSettings

    Private Sub frmSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ComboBox1.SelectedIndex = Val(RegistryRoutines.Get_Application_Registry_Data(2))
        chkExcludeWeekends.Checked = (RegistryRoutines.Get_Application_Registry_Data(3) = "True")
        chkNightSettings.Checked = (RegistryRoutines.Get_Application_Registry_Data(4) = "True")
        ComboTimeOfDataHours.Text = RegistryRoutines.Get_Application_Registry_Data(5)
        ComboTimeOfDayMinutes.Text = RegistryRoutines.Get_Application_Registry_Data(7)
        txtNextSynchronization.Text = RegistryRoutines.Get_Application_Registry_Data(6)

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

        ' The time of day only counts for "Once a Day".
        Dim bolOnceADay As Boolean = (ComboBox1.Text = "Once a Day")
        lblTimeOfDay.Visible = bolOnceADay
        lblTimeDateheading.Visible = bolOnceADay
        ComboTimeOfDataHours.Visible = bolOnceADay
        ComboTimeOfDayMinutes.Visible = bolOnceADay

    End Sub

    Private Sub btnSaveSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveSettings.Click

        RegistryRoutines.Set_Registry_Data(2, ComboBox1.SelectedIndex)
        RegistryRoutines.Set_Registry_Data(3, chkExcludeWeekends.Checked)
        RegistryRoutines.Set_Registry_Data(4, chkNightSettings.Checked)
        RegistryRoutines.Set_Registry_Data(5, ComboTimeOfDataHours.Text)
        RegistryRoutines.Set_Registry_Data(7, ComboTimeOfDayMinutes.Text)

        'set the next synch date/time
        frmMainInterface.Schedule_Next_Action(Now, True)

        txtNextSynchronization.Text = RegistryRoutines.Get_Application_Registry_Data(6)

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Me.Close()

    End Sub

End Class
