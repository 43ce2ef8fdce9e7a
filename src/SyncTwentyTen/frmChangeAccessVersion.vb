''' <summary>
''' Picks a runtime from a fixed list, stores its position and asks for a restart before it is used.
''' </summary>
Public Class frmChangeAccessVersion

    ' Registry slot 525 holds the index runtime: 0, 1 or 2 for the providers in the list.
    Private Sub frmChangeAccessVersion_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ComboRuntimeVersion.DropDownStyle = ComboBoxStyle.DropDownList
        ' Val of the stored text chooses the entry; a number past the last entry makes
        ' SelectedIndex throw.
        ComboRuntimeVersion.SelectedIndex = Val(Get_Application_Registry_Data(525))
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        ' Only the position is saved, so reordering the list items changes what stored values
        ' select.
        Set_Registry_Data(525, ComboRuntimeVersion.SelectedIndex)
        MsgBox("Restart torvolio Sync to use the new runtime version.", MsgBoxStyle.OkOnly, "torvolio Sync")
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
