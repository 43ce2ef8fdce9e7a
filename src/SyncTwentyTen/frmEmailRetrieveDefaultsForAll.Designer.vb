<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEmailRetrieveDefaultsForAll
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ListUsers = New System.Windows.Forms.ListView()
        Me.btnRetrieve = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.ListUsers.Location = New System.Drawing.Point(12, 12)
        Me.ListUsers.Name = "ListUsers"
        Me.ListUsers.Size = New System.Drawing.Size(396, 230)
        Me.ListUsers.View = System.Windows.Forms.View.Details
        Me.ListUsers.FullRowSelect = True
        Me.ListUsers.Columns.Add("User", 150)
        Me.ListUsers.Columns.Add("Result", 150)
        Me.btnRetrieve.Location = New System.Drawing.Point(220, 260)
        Me.btnRetrieve.Name = "btnRetrieve"
        Me.btnRetrieve.Size = New System.Drawing.Size(88, 26)
        Me.btnRetrieve.Text = "Retrieve"
        Me.btnClose.Location = New System.Drawing.Point(320, 260)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(88, 26)
        Me.btnClose.Text = "Close"
        Me.ClientSize = New System.Drawing.Size(420, 300)
        Me.Controls.Add(Me.ListUsers)
        Me.Controls.Add(Me.btnRetrieve)
        Me.Controls.Add(Me.btnClose)
        Me.Name = "frmEmailRetrieveDefaultsForAll"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Retrieve Default Email Folders"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ListUsers As System.Windows.Forms.ListView
    Friend WithEvents btnRetrieve As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
