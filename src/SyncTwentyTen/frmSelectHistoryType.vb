''' <summary>
''' Lists every framework history type by name in ListHistoryItems, with each item tagged by its
''' type ID. Button1 writes the selected name into the main form's reverse default task type field
''' when bolisTask is True, and otherwise into the calendar type field. Button2 closes without
''' changing anything.
''' </summary>
Public Class frmSelectHistoryType

    Public bolisTask As Boolean = False

    Private Sub frmSelectHistoryType_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim HistoryTypes() As Act.Framework.Histories.HistoryType = ACTFM.Histories.GetHistoryTypes()

        For loopint As Integer = 0 To UBound(HistoryTypes)
            With ListHistoryItems
                Dim itm As ListViewItem = .Items.Add(HistoryTypes(loopint).Name)
                itm.Tag = HistoryTypes(loopint).HistoryTypeId
                ' The list is re-sorted after each add, so it ends in ascending name order.
                .Sorting = Windows.Forms.SortOrder.Ascending
                .Sort()
            End With
        Next loopint

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If ListHistoryItems.SelectedItems.Count > 0 Then
            If bolisTask = True Then
                frmMainInterface.txtReverseDefaultTaskType.Text = ListHistoryItems.SelectedItems(0).Text
            Else
                frmMainInterface.txtReverseDefaultCalendarType.Text = ListHistoryItems.SelectedItems(0).Text
            End If
            Me.Close()
            Exit Sub
        End If

        ' Reached only when no item is selected, and the form stays open.
        MsgBox("You must first select the history item name.")
        Exit Sub


    End Sub
End Class
