Public Class frmSetInterfacePassword

    ''' <summary>
    ''' The password goes to the main form's settings password, which Update_ALL_Database_Settings
    ''' stores encrypted; an empty password turns the protection off.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        If txtPassword.Text <> txtConfirm.Text Then
            MsgBox("The passwords do not match.", MsgBoxStyle.OkOnly, "torvolio Sync")
            Exit Sub
        End If
        frmMainInterface.txtSettingsPassword.Text = txtPassword.Text
        bolSettingsPasswordEnabled = txtPassword.Text.Length > 0
        frmMainInterface.bolDatabaseSettingsChanged = True
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
