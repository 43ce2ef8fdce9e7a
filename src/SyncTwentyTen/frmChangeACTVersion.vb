''' <summary>
''' Shows the Act! version stored in registry entry 116 when loaded, and the button writes the combo
''' box choice back to that entry unless the choice is "Other".
''' </summary>
Public Class frmChangeACTVersion

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Choosing "Other" skips the registry write, so the stored version stays unchanged.
        If ComboACTVersionNumber.Text = "Other" Then
            MsgBox("Act! Version not changed.")
        Else
            Call Registry_Routines.Set_Registry_Data(116, ComboACTVersionNumber.Text)
            MsgBox("Act! Version Changed to " & ComboACTVersionNumber.Text)
        End If
        Close()
    End Sub

    Private Sub ComboACTVersionNumber_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboACTVersionNumber.SelectedIndexChanged

    End Sub

    Private Sub frmChangeACTVersion_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ComboACTVersionNumber.Text = Get_Application_Registry_Data(116)
    End Sub

End Class
