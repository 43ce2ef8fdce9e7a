' Lists the custom users from the main window's user list and deletes the checked ones. On load,
' each main-list item whose coded tag has "U" in field 3 is cloned into this dialog, unchecked. On
' Remove, each checked user's ID (tag field 1) is used three ways: to remove the matching
' main-list item, to delete its Users row through Act_On_Records with the shared recordset, and to
' remove the item from this dialog.
Imports System.Windows.Forms

Public Class frmRemoveCustomUsers

    Private Sub CancelRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CancelRemove.Click
        Me.Close()
    End Sub

    Private Sub frmRemoveCustomUsers_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim Item As Integer
        Dim itmX As ListViewItem

        For Item = 0 To GlobalVariables.frmMainInterface.ListUsers.Items.Count - 1
            If Get_Item_From_Coded_String(GlobalVariables.frmMainInterface.ListUsers.Items(Item).Tag, 3) = "U" Then
                ' Cloning leaves the main list's items in place, and clearing the check means
                ' nothing starts out selected for removal.
                itmX = ListUsers.Items.Add(GlobalVariables.frmMainInterface.ListUsers.Items(Item).Clone)
                itmX.Checked = False
            End If
        Next Item

        ListUsers.Focus()

    End Sub


    Private Sub RemoveUsers_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RemoveUsers.Click
        On Error GoTo RUC_Error

        Dim Index As Integer
        Dim TheID As Integer
        Dim Lookup As Integer
        Dim SQLStr As String
        ' Trace is updated before each step so the error message names the last step that was
        ' reached.
        Dim Trace As String = "RUC: 0"

        If ListUsers.CheckedItems.Count = 0 Then
            MsgBox("You must first check the custom users that you want to remove.")
            Exit Sub
        Else
            Trace = "RUC: 1"
            ' Runs backward because removing a checked item shrinks CheckedItems, and walking
            ' forward would skip the item after each removal.
            For Index = ListUsers.CheckedItems.Count - 1 To 0 Step -1
                Trace = "RUC: 2"
                TheID = Get_Item_From_Coded_String(ListUsers.CheckedItems(Index).Tag, 1)
                Trace = "RUC: 3"
                For Lookup = 0 To GlobalVariables.frmMainInterface.ListUsers.Items.Count - 1
                    Trace = "RUC: 4"
                    ' Only the first main-list item with this ID is removed.
                    If Get_Item_From_Coded_String(GlobalVariables.frmMainInterface.ListUsers.Items(Lookup).Tag, 1) = TheID Then
                        Trace = "RUC: 5"
                        GlobalVariables.frmMainInterface.ListUsers.Items(Lookup).Remove()
                        Trace = "RUC: 6"
                        Exit For
                    End If
                Next Lookup

                Trace = "RUC: 7"
                ' Act_On_Records is given the shared recordset, which is created here if it does
                ' not exist yet.
                If GlobalVariables.rstUsers Is Nothing Then
                    GlobalVariables.rstUsers = New ADODB.Recordset
                End If
                Trace = "RUC: 8"
                SQLStr = "Delete * from Users Where (ID = " & TheID & ")"
                Trace = "RUC: 9"
                Call Act_On_Records(SQLStr, "Delete Custom Users", GlobalVariables.rstUsers)
                Trace = "RUC: 10"
                ListUsers.CheckedItems(Index).Remove()
                Trace = "RUC: 11"
            Next Index
            MsgBox("Users Successfully Removed.")
        End If
RUC_Exit:
        Exit Sub

' An error ends the loop, and users removed before it stay removed.
RUC_Error:
        MsgBox("Error at: " & Trace & " on Removing Custom User. Error: " & Err.Description & ". User not removed. Start torvolio Sync to certify user removal.")
        Resume RUC_Exit
    End Sub

End Class
