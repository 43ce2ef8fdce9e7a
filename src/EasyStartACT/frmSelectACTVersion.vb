''' <summary>
''' Saves the ACT! version picked in the combo box as the current user's SyncExec registry value
''' (Set_Registry_Data slot 1), then closes. With nothing picked, the form stays open.
''' </summary>
Public Class frmSelectACTVersion

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If Len(ComboACTVersionNumber.Text) = 0 Then
            MsgBox("You must first select an ACT! Version")
        Else
            Set_Registry_Data(1, ComboACTVersionNumber.Text)
            Me.Close()
        End If
    End Sub

    Private Sub frmSelectACTVersion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
