''' <summary>
''' Fills ListACTUsers with a sorted copy of the main interface's user list, keeping each entry's
''' text, tag and checked state; any load error is shown in a message box.
''' </summary>
Public Class frmRegenerateBodyandSubjectText

  Private Sub frmRegenerateBodyandSubjectText_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
    On Error GoTo LoadError

    Dim lviItem As System.Windows.Forms.ListViewItem

    ListACTUsers.Items.Clear()
    ListACTUsers.Sorting = System.Windows.Forms.SortOrder.Ascending

    ' When the main list is empty, this loop does not run and ListACTUsers stays empty.
    For cnt As Integer = 0 To frmMainInterface.ListUsers.Items.Count - 1
      lviItem = ListACTUsers.Items.Add(frmMainInterface.ListUsers.Items(cnt).Text)
      lviItem.Tag = frmMainInterface.ListUsers.Items(cnt).Tag
      lviItem.Checked = frmMainInterface.ListUsers.Items(cnt).Checked
    Next

    ListACTUsers.Sorting = System.Windows.Forms.SortOrder.Ascending
    ' Sort reorders the items by text, and each item keeps its own Tag and Checked values.
    ListACTUsers.Sort()

LoadExit:
    Exit Sub

LoadError:
    MsgBox("Error on load of frmRegenerateContactBodyText. Error: " & Err.Description)
    ' Resuming at LoadExit ends the handler normally after the message.
    Resume LoadExit
  End Sub

  Private Sub CopyExchangeData_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CopyExchangeData.Click

    Dim strActFieldName As String = ""

    MsgBox("This feature has not been implemented.")
    Exit Sub

  End Sub

End Class
