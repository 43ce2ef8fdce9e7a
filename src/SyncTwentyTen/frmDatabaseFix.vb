' Lets the user browse for a file and copies its path into txtDatabaseToFix; any error simply ends
' the handler.
Imports System.Windows.Forms

Public Class frmDatabaseFix
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim ofd As New OpenFileDialog
        On Error GoTo ErrorHandler
        ofd.AutoUpgradeEnabled = True
        ofd.ShowDialog()
        ' An empty FileName means nothing was chosen, so the box keeps its text.
        If ofd.FileName.Length <> 0 Then
            Me.txtDatabaseToFix.Text = ofd.FileName.ToString
        End If
ExitProc:
        Exit Sub
ErrorHandler:
        Resume ExitProc
    End Sub
End Class
