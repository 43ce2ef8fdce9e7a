' Shows the text file named in txtLogPath and reloads it on a one-second timer. Enable_Timer
' starts ticking with the counter at zero, so the first tick loads the log; later ticks count down
' from 15 before reloading through Display_Log.
Imports System.io

Public Class frmOpenSyncLog

    Private iSecondsLeft As Integer
    Private Sub LogTimer_Tick(sender As System.Object, e As System.EventArgs) Handles LogTimer.Tick
        ' At zero the timer pauses while reading, then the counter resets to 15: about 16 ticks,
        ' or 16 seconds, per reload.
        If iSecondsLeft <= 0 Then
            LogTimer.Enabled = False
            RichTextBox1.Text = ""
            Display_Log()
            LogTimer.Enabled = True
            iSecondsLeft = 15
        Else
            iSecondsLeft -= 1
            txtTimeUntilRefresh.Text = "Seconds Left Until Refresh: " & iSecondsLeft
        End If
    End Sub
    Private Sub frmOpenSyncLog_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        iSecondsLeft = 0
    End Sub
    Public Sub Display_Log()
        Dim oFromLog As StreamReader = Nothing
        ' A read error jumps to L1, which shows it in the countdown box, closes any open reader
        ' and exits through L0.
        On Error GoTo L1

        If File.Exists(Me.txtLogPath.Text) Then
            oFromLog = New StreamReader(Me.txtLogPath.Text, System.Text.Encoding.ASCII)
            RichTextBox1.Text = oFromLog.ReadToEnd()
            oFromLog.Close()

            RichTextBox1.Focus()
            ' Selecting the last character scrolls to the newest lines; Math.Max keeps the start
            ' at 0 for an empty file.
            RichTextBox1.SelectionStart = Math.Max(0, RichTextBox1.TextLength - 1)
            RichTextBox1.SelectionLength = 1
        Else
            RichTextBox1.Text = "Log File has not yet been created."
        End If
L0:     Exit Sub
L1:     Me.txtTimeUntilRefresh.Text = "Error " & Err.Description & " on reading log file."
        If oFromLog IsNot Nothing Then oFromLog.Close()
        Resume L0
    End Sub
    Public Sub Enable_Timer()
        LogTimer.Interval = 1000
        LogTimer.Enabled = True
        LogTimer.Start()
        iSecondsLeft = 0
    End Sub
    Private Sub CloseSyncLogView_Click(sender As System.Object, e As System.EventArgs) Handles CloseSyncLogView.Click
        Me.Close()
    End Sub
    Private Sub StopRefresh_Click(sender As System.Object, e As System.EventArgs) Handles StopRefresh.Click
        ' Restarting keeps the counter value, so the countdown resumes where it stopped.
        If LogTimer.Enabled = False Then
            StopRefresh.Text = "Stop Refresh"
            LogTimer.Enabled = True
        Else
            StopRefresh.Text = "Start Refresh"
            LogTimer.Enabled = False
            txtTimeUntilRefresh.Text = "Log File Refresh Stopped!"
        End If
    End Sub
    Private Sub PictureBox1_Click(sender As System.Object, e As System.EventArgs) Handles PictureBox1.Click
        ' Forces a reload on the next tick.
        iSecondsLeft = 0
    End Sub
    Private Sub RichTextBox1_TextChanged(sender As System.Object, e As System.EventArgs) Handles RichTextBox1.TextChanged
    End Sub
End Class
