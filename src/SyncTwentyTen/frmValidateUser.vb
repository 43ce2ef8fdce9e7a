Public Class frmValidateUser

    ' The caller reads txtUsername and txtPassword after the dialog closes and logs on once more.
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

End Class
