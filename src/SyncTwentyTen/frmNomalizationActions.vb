''' <summary>
''' Shows a list of normalization action items that the user can prune with the Delete key, and
''' exposes public flags that other code reads; the close button marks normalization as cancelled
''' before closing the form.
''' </summary>
Public Class frmNomalizationActions
    Public bolCancelNormalization As Boolean
    Public bolNormalizing As Boolean
    Private Sub ListActionItems_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles ListActionItems.KeyUp
        If e.KeyCode = Keys.Delete Then
            If ListActionItems.SelectedItems.Count > 0 Then
                ' Walks backwards because each Remove shrinks SelectedItems, so counting upward
                ' would skip items or run past the end.
                For iCounter As Integer = ListActionItems.SelectedItems.Count - 1 To 0 Step -1
                    ListActionItems.SelectedItems(iCounter).Remove()
                Next
            Else

            End If
        End If
    End Sub

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        ' Set before Close so code checking the form afterwards sees the cancellation.
        Me.bolCancelNormalization = True
        Me.Close()
    End Sub

    Private Sub ButtonDelete_Click(sender As Object, e As EventArgs) Handles ButtonDelete.Click

    End Sub

    Private Sub frmNomalizationActions_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
