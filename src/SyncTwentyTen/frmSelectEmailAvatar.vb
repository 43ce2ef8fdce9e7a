' Lets the user pick an avatar from ListAvatarUsers and copies it into the main interface's email
' manager fields. Selecting a row stores it in CurrentAvatar and shows its text in txtAvatar.
' btnSelectAvatar then writes that row's second column and Tag to the main form, marks user
' settings as changed, and closes.
Imports Act.Shared.Collections
Imports Act.Framework.Logging.LogInfo
Imports Act.Shared.Scripting
Imports Sync_Twenty_Ten.Outlook_Modules
Public Class frmSelectEmailAvatar

    Private CurrentAvatar As ListViewItem


    Private Sub btnSelectAvatar_Click(sender As System.Object, e As System.EventArgs) Handles btnSelectAvatar.Click
        'Set the Email Manager User Sync information
        If IsNothing(CurrentAvatar) Then
            MsgBox("No Avatar has been selected.")
        Else
            GlobalVariables.frmMainInterface.txtEmailManagerName.Text = CurrentAvatar.SubItems(1).Text
            GlobalVariables.frmMainInterface.txtEmailManagerID.Text = CStr(CurrentAvatar.Tag)
            GlobalVariables.frmMainInterface.bolUserSettingsChanged = True
            Me.Close()
        End If
    End Sub

    Private Sub ListAvatarUsers_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ListAvatarUsers.SelectedIndexChanged
        If ListAvatarUsers.SelectedItems.Count > 0 Then
            ' Only the first selected row is used, and clearing the selection keeps the previous
            ' CurrentAvatar.
            CurrentAvatar = ListAvatarUsers.SelectedItems.Item(0)
            txtAvatar.Text = CurrentAvatar.Text

        End If
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub frmSelectEmailAvatar_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load

    End Sub

End Class
