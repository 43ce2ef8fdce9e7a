''' <summary>
''' Shows a message that closes itself: activation starts a one-second timer and copies the message
''' to the clipboard, and each tick shows the remaining seconds, closing once iTotal_Time falls
''' below zero.
''' </summary>
Public Class frmTimedMessage


    ''' <summary>
    ''' Set before showing; with 3 the ticks show 3, 2, 1, 0 and the fifth tick closes the form.
    ''' </summary>
    Public iTotal_Time As Integer

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        If iTotal_Time < 0 Then
            Me.Close()
        Else
            txtTimerMessage.Text = "This message will exit in " & iTotal_Time & " seconds!"
            iTotal_Time -= 1
        End If
    End Sub

    Private Sub frmTimedMessage_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Timer1.Interval = 1000
        Timer1.Enabled = True

        ' Activated fires whenever the form regains focus, so the clipboard is overwritten each
        ' time.
        Clipboard.Clear()
        Clipboard.SetText(txtMessage.Text)
    End Sub
End Class
