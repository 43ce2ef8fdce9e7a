' Records an ACT! version chosen in the combo box. Button1 rejects empty text, stores the text on
' frmMain and saves it through RegistryRoutines under 116, writing "16.0.4" for "16 Hotfix 4".
' Button2 closes without saving.
Option Strict Off
Option Explicit On
Public Class frmACTVersion
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        ' Only empty text is rejected, so a typed space passes.
        If Len(ComboACTVersionNumber.Text) = 0 Then
            MsgBox("You must first select an ACT! Version")
            Exit Sub
        End If

        ' frmMain keeps the displayed text even when the registry gets the mapped value, such as
        ' "16 Hotfix 4" here and "16.0.4" there.
        frmMain.ACT_Version = ComboACTVersionNumber.Text
        Select Case ComboACTVersionNumber.Text
            Case "16 Hotfix 4"
                RegistryRoutines.Set_Registry_Data(116, "16.0.4")
            Case Else
                RegistryRoutines.Set_Registry_Data(116, ComboACTVersionNumber.Text)
        End Select

        Me.Close()
    End Sub

    Private Sub ComboACTVersionNumber_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboACTVersionNumber.SelectedIndexChanged

    End Sub

    Private Sub frmACTVersion_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Closes without touching frmMain or the registry.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
