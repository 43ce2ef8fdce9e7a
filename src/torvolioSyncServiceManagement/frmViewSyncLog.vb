' Shows a log file's text in a form and reloads it on a one-second countdown timer. Enable_Timer
' starts the timer with the counter at zero, so the first tick loads the log at once. Each later
' tick counts down from 15 and shows the seconds left, then reloads at zero. Clicking the picture
' zeroes the shared counter to force a reload on the next tick.
Imports System.IO
Imports System.Text

Public Class frmViewSyncLog

    Dim iSecondsLeft As Integer

    Private Sub LogTimer_Tick(sender As Object, e As System.EventArgs) Handles LogTimer.Tick
        If iSecondsLeft <= 0 Then
            LogTimer.Enabled = False
            RichTextBox1.Text = ""
            Display_Log()
            LogTimer.Enabled = True
            ' After a reload, the next one comes about 16 seconds later: 15 ticks count down to 0,
            ' then one more tick reloads.
            iSecondsLeft = 15
        Else
            iSecondsLeft = iSecondsLeft - 1
            txtTimeUntilRefresh.Text = "Seconds Left Until Refresh: " & iSecondsLeft
        End If
    End Sub

    Private Sub frmViewSyncLog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        iSecondsLeft = 0
    End Sub

    Public Sub Display_Log()
        Dim objSR As StreamReader = Nothing
        ' On any error, control goes to L1, which shows the message, closes the reader if it is
        ' open, and exits through L0.
        On Error GoTo L1

        If File.Exists(txtLogPath.Text) Then
            objSR = New StreamReader(txtLogPath.Text, Encoding.ASCII)
            RichTextBox1.Text = objSR.ReadToEnd
            objSR.Close()
            RichTextBox1.Focus()
            ' Focusing the box and selecting its last character scrolls it to the end. Math.Max
            ' keeps the start at 0 for an empty file.
            RichTextBox1.SelectionStart = Math.Max(0, RichTextBox1.TextLength - 1)
            RichTextBox1.SelectionLength = 1
        Else
            RichTextBox1.Text = "Log File has not yet been created."
        End If

L0:
        Exit Sub
L1:
        txtTimeUntilRefresh.Text = "Error " & Err.Description & " on reading log file."
        If objSR IsNot Nothing Then objSR.Close()
        Resume L0
    End Sub

    Public Sub Enable_Timer()
        LogTimer.Interval = 1000
        LogTimer.Enabled = True
        LogTimer.Start()
        iSecondsLeft = 0
    End Sub

    Private Sub CloseSyncLogView_Click(sender As Object, e As EventArgs) Handles CloseSyncLogView.Click
        Me.Close()
    End Sub

    Private Sub StopRefresh_Click(sender As Object, e As EventArgs) Handles StopRefresh.Click
        If LogTimer.Enabled = False Then
            StopRefresh.Text = "Stop Refresh"
            ' Restarting keeps the counter's value, so the countdown resumes where it stopped.
            LogTimer.Enabled = True
        Else
            StopRefresh.Text = "Start Refresh"
            LogTimer.Enabled = False
            txtTimeUntilRefresh.Text = "Log File Refresh Stopped!"
        End If
    End Sub

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        iSecondsLeft = 0
    End Sub

    Private Sub RichTextBox1_TextChanged(sender As Object, e As EventArgs) Handles RichTextBox1.TextChanged

    End Sub
End Class
