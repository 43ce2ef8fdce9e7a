''' <summary>
''' Lets the user browse for a database file and puts the chosen path into txtDatabasePath, starting
''' the dialog at the path held by the user row selected in frmMainInterface.ListUsers.
''' </summary>
Public Class frmAddUserToList

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click

    End Sub

    Private Sub SelectDatabase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectDatabase.Click
        ' Any runtime error here jumps to L1 and the click ends
        ' without a message.
        On Error GoTo L1
        ' When bolValidLicense is False, only the expiry message shows and no dialog opens.
        If bolValidLicense = False Then
            MsgBox("License has expired. Returning to main menu...")
        Else

            'DONT MESS AROUND WITH THIS CODE!!!!!!!!! - 36568
            'This shows the browsing dialogue
            If frmMainInterface.ListUsers.SelectedItems.Count > 0 AndAlso frmMainInterface.ListUsers.SelectedItems(0).SubItems.Count > 3 Then
                ' The path is read from the row's fourth column, index 3. The guard skips
                ' prefilling when no row is selected or the row has fewer than four columns.
                OpenFileDialog1.FileName = frmMainInterface.ListUsers.SelectedItems(0).SubItems(3).Text
            End If
            OpenFileDialog1.DefaultExt = "dbf"
            OpenFileDialog1.AutoUpgradeEnabled = True
            ' Cancelling leaves the existing path unchanged.
            If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then txtDatabasePath.Text = OpenFileDialog1.FileName
        End If

L0:     Exit Sub

' Resume clears the error state before leaving.
L1:     Resume L0
    End Sub

    Private Sub frmAddUserToList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
