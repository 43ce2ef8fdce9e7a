<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChangeAccessVersion
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ComboRuntimeVersion = New System.Windows.Forms.ComboBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.ComboRuntimeVersion.Location = New System.Drawing.Point(12, 15)
        Me.ComboRuntimeVersion.Name = "ComboRuntimeVersion"
        Me.ComboRuntimeVersion.Size = New System.Drawing.Size(336, 21)
        Me.ComboRuntimeVersion.Items.AddRange(New Object() {"Microsoft.ACE.OLEDB.12.0", "Microsoft.ACE.OLEDB.15.0", "Microsoft.ACE.OLEDB.16.0"})
        Me.btnSave.Location = New System.Drawing.Point(160, 60)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(88, 26)
        Me.btnSave.Text = "Save"
        Me.btnCancel.Location = New System.Drawing.Point(260, 60)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(88, 26)
        Me.btnCancel.Text = "Cancel"
        Me.ClientSize = New System.Drawing.Size(360, 100)
        Me.Controls.Add(Me.ComboRuntimeVersion)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnCancel)
        Me.Name = "frmChangeAccessVersion"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Change Index Runtime Version"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ComboRuntimeVersion As System.Windows.Forms.ComboBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
