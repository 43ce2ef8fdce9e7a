''' <summary>
''' Closes the form when its btnClose button is clicked.
''' </summary>
Public Class frmListOutlookCalendarRecipients

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
