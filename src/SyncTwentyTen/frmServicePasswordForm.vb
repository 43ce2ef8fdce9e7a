''' <summary>
''' Asks for a service password: the button closes the dialog with OK, and the checkbox switches
''' asterisk masking of txtUserPassword off or on.
''' </summary>
Public Class frmServicePasswordForm

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub chkShowPassword_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowPassword.CheckedChanged
        If chkShowPassword.Checked = True Then
            txtUserPassword.PasswordChar = Nothing
        Else
            txtUserPassword.PasswordChar = "*"
        End If
    End Sub
End Class
