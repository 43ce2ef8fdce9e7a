' Fills ListAvatarUsers on load with one row per user in the main interface's ListUsers. It then
' tracks the chosen row in CurrentAvatar and echoes its text into txtAvatar, while Button1 just
' closes the form.
Imports Sync_Twenty_Ten.Outlook_Modules
Public Class frmSelectEmailReportAvatar

    Private CurrentAvatar As ListViewItem

    Private Sub frmSelectEmailReportAvatar_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load

        'Add all the main Users

        For Each TmpItem As ListViewItem In GlobalVariables.frmMainInterface.ListUsers.Items
            Dim NewItem As ListViewItem = ListAvatarUsers.Items.Add(TmpItem.Text)
            ' SubItems(0) holds the source row's own text, so the second column repeats the user's
            ' name.
            NewItem.SubItems.Add(TmpItem.SubItems(0))
            NewItem.Tag = Get_Item_From_Coded_String(CStr(TmpItem.Tag), 2)
        Next

    End Sub

    Private Sub ListAvatarUsers_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ListAvatarUsers.SelectedIndexChanged
        If ListAvatarUsers.SelectedItems.Count > 0 Then
            CurrentAvatar = ListAvatarUsers.SelectedItems.Item(0)
            txtAvatar.Text = CurrentAvatar.Text

        End If
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
