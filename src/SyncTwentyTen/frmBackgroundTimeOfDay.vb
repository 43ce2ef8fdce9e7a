''' <summary>
''' Loads a stored hour and minute into a time-only up-down picker and writes both back on Save;
''' Cancel closes without writing anything.
''' </summary>
Public Class frmBackgroundTimeOfDay

    ' Registry slots 33 and 34 hold the hour and minute of the daily background sync.
    Private Sub frmBackgroundTimeOfDay_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        dTimeOfDay.Format = DateTimePickerFormat.Time
        dTimeOfDay.ShowUpDown = True
        ' Counts from midnight today; Val turns empty or non-numeric text into 0, so stored 7 and
        ' 30 show 07:30.
        dTimeOfDay.Value = Today.AddHours(Val(Get_Application_Registry_Data(33))).AddMinutes(Val(Get_Application_Registry_Data(34)))
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Set_Registry_Data(33, dTimeOfDay.Value.Hour)
        Set_Registry_Data(34, dTimeOfDay.Value.Minute)
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
