''' <summary>
''' Compares the typed password with the main form's settings password and stores the result in
''' bolSettingsPasswordSucessLogin; Cancel closes the form without changing that flag.
''' </summary>
Public Class frmUserSettingsPassword

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        bolSettingsPasswordSucessLogin = (txtPassword.Text = frmMainInterface.txtSettingsPassword.Text)
        If Not bolSettingsPasswordSucessLogin Then MsgBox("Wrong password.", MsgBoxStyle.OkOnly, "torvolio Sync")
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
