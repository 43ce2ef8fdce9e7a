Public Class frmBuildFileAs
    Dim CurrentSelectedField As ListViewItem

    Private Sub frmBuildFileAs_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'do we have fields selected and what happens if we change the act! database? not really a problem as this is only used for file as selection
        ListBuildFields.Items.Clear()
        ' An empty field list on the main window means no Act! database was opened.
        If GlobalVariables.frmMainInterface.ListFieldsToConvert.Items.Count = 0 Then
            MsgBox("You can only build File As string if you have opened a valid Act! database.")
            Me.Close()
        End If
        Dim i As Integer
        Dim newelement As ListViewItem
        For i = 0 To GlobalVariables.frmMainInterface.ListFieldsToConvert.Items.Count - 1
            newelement = ListBuildFields.Items.Add(GlobalVariables.frmMainInterface.ListFieldsToConvert.Items(i).SubItems(0).Text)
            newelement.Tag = GlobalVariables.frmMainInterface.ListFieldsToConvert.Items(i).Tag
        Next
        txtBuildString.Text = GlobalVariables.frmMainInterface.txtFileSaveAsBuild.Text
    End Sub

    Private Sub MoveFieldOver_Click(sender As Object, e As EventArgs) Handles MoveFieldOver.Click
        'copy text of selected item into box
        Try
            ' With no row selected, Item(0) throws and the Catch shows the prompt.
            Dim x As String = ListBuildFields.SelectedItems.Item(0).Text
            ' Placeholders are always appended at the end, e.g. "Ms " plus field Name gives "Ms
            ' <[Name]>".
            txtBuildString.Text = txtBuildString.Text & "<[" & x & "]>"
        Catch ex As Exception
            MsgBox("Select an Act! variable from the list.")
        End Try

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        'close without save
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        GlobalVariables.frmMainInterface.txtFileSaveAsBuild.Text = txtBuildString.Text
        ' Flags the main window's settings as changed; Cancel sets neither this nor the text.
        GlobalVariables.frmMainInterface.bolUserSettingsChanged = True
        Me.Close()
    End Sub
End Class
