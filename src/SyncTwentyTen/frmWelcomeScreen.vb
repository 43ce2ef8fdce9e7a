''' <summary>
''' Welcome window whose Continue button only closes the form.
''' </summary>
Public Class frmWelcomeScreen

    Private Sub btnContinue_Click(sender As Object, e As EventArgs) Handles btnContinue.Click
        Me.Close()
    End Sub

End Class
