' Lets the user pick either a user or a team and writes the chosen name, ID and kind back into the
' main interface. Load copies the users from the main form's user list, then logs in to ACTFM with
' the admin credentials to list the teams and logs out again. The two list handlers record the
' last item clicked and which list it came from. Button1 copies that choice to the main form and
' marks the user settings as changed.
Imports Sync_Twenty_Ten.GlobalVariables


Public Class frmSelectLimitedAccess
    ''' <summary>
    ''' Shared by both list handlers and Button1; the list clicked last wins, even if the other tab
    ''' is now showing.
    ''' </summary>
    Dim Current_Selection As ListViewItem
    Dim iListSelection As Integer

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub frmSelectLimitedAccess_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim LItem As ListViewItem

        Dim x As Integer

        ListUsers.Items.Clear()
        ListTeams.Items.Clear()

        For Each LItem In frmMainInterface.ListUsers.Items
            Dim Lst As ListViewItem = ListUsers.Items.Add(LItem.Text)
            ' The user's Tag is taken from a part of the main list item's coded Tag, so both lists
            ' hold an ID in Tag for Button1.
            Lst.Tag = Get_Item_From_Coded_String(LItem.Tag, 2)
        Next
        ' as of version 18.3.5, limited access to teams is now available.
        Logout_From_ACTFM()
        ACT_Login_With_Username_And_Password(frmMainInterface.txtAdminUsername.Text, _
                                             frmMainInterface.txtAdminUsername.Text, _
                                             frmMainInterface.txtAdminPassword.Text, _
                                             frmMainInterface.txtDatabase.Text, _
                                             False)

        ' If the login leaves ACTFM empty, the form still opens with users listed and an empty
        ' team list.
        If ACTFM Is Nothing Then Exit Sub

        For x = 0 To ACTFM.Teams.Teams.Count - 1
            Dim Lst As ListViewItem = ListTeams.Items.Add(ACTFM.Teams.Teams(x).Name)
            ' Team IDs are stored as strings so Button1 can read either list's Tag the same way.
            Lst.Tag = ACTFM.Teams.Teams(x).ID.ToString
        Next

        Logout_From_ACTFM()


    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' we will set these variables when the user clicks an item
        ' instead, so the user can click on a tab without having
        ' to click a user or a team.
    End Sub

    Private Sub ListUsers_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListUsers.SelectedIndexChanged
        ' Clearing a selection fires this with a count of zero; the earlier choice is kept.
        If ListUsers.SelectedItems.Count > 0 Then
            Current_Selection = ListUsers.SelectedItems.Item(0)
            iListSelection = 0
        End If
    End Sub

    Private Sub ListTeams_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListTeams.SelectedIndexChanged
        If ListTeams.SelectedItems.Count > 0 Then
            Current_Selection = ListTeams.SelectedItems.Item(0)
            iListSelection = 1
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Current_Selection Is Nothing Then
            MsgBox("You must select a user or a team.")
            Exit Sub
        End If
        ' if iListSelection = 0, current_selection is a user
        ' if iListSelection = 1, current_selection is a team

        frmMainInterface.txtSyncContactCreateLimitedAccess.Text = Current_Selection.Text
        frmMainInterface.txtSyncLimitedAccessID.Text = CStr(Current_Selection.Tag)

        If iListSelection = 0 Then
            frmMainInterface.txtLimitedType.Text = "User"
        Else
            frmMainInterface.txtLimitedType.Text = "Team"
        End If


        ' Tells the main form that its user sync settings need saving.
        frmMainInterface.bolUserSettingSyncChanged = True
        Me.Close()
    End Sub

End Class
