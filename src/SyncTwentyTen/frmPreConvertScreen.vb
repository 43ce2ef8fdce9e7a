Public Class frmPreConvertScreen

    ''' <summary>
    ''' Runs the sync engine for the listed users, by their ACT! user IDs (item 2 of each coded Tag, as the engine matches them), waits
    ''' for it and shows what it wrote to the processing log during the run.
    ''' </summary>
    Private Sub btnSynchronize_Click(sender As Object, e As EventArgs) Handles btnSynchronize.Click
        Dim strArguments As String
        Dim objUser As ListViewItem
        Dim lngLogStart As Long

        strArguments = "-U " & ListUsers.Items.Count
        For Each objUser In ListUsers.Items
            strArguments = strArguments & " " & Get_Item_From_Coded_String(CStr(objUser.Tag), 2)
        Next
        If My.Computer.FileSystem.FileExists(Log_Filename) Then lngLogStart = FileLen(Log_Filename)
        btnSynchronize.Enabled = False
        txtResult.Text = "Synchronizing..."
        Try
            Dim SyncEngine As Process = Process.Start(Home_Directory & "torvolio-sync-svc-" & Retrieve_ACT_Version_Number() & ".exe", strArguments)
            Do Until SyncEngine.WaitForExit(200)
                Application.DoEvents()
            Loop
            txtResult.Text = "Synchronization finished."
            If My.Computer.FileSystem.FileExists(Log_Filename) Then
                Using objLog As New IO.FileStream(Log_Filename, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                    objLog.Seek(lngLogStart, IO.SeekOrigin.Begin)
                    txtResult.Text = txtResult.Text & vbCrLf & New IO.StreamReader(objLog).ReadToEnd()
                End Using
            End If
        Catch ex As Exception
            txtResult.Text = "Failed to run the synchronization. Error: " & ex.Message
        End Try
        btnSynchronize.Enabled = True
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
