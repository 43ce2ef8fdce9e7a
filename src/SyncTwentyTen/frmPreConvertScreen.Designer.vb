<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPreConvertScreen
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ListUsers = New System.Windows.Forms.ListView()
        Me.txtResult = New System.Windows.Forms.TextBox()
        Me.btnSynchronize = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.ListUsers.Location = New System.Drawing.Point(12, 12)
        Me.ListUsers.Name = "ListUsers"
        Me.ListUsers.Size = New System.Drawing.Size(496, 120)
        Me.ListUsers.View = System.Windows.Forms.View.Details
        Me.ListUsers.FullRowSelect = True
        Me.ListUsers.Columns.Add("Users to synchronize", 150)
        Me.txtResult.Location = New System.Drawing.Point(12, 140)
        Me.txtResult.Name = "txtResult"
        Me.txtResult.Size = New System.Drawing.Size(496, 210)
        Me.txtResult.Multiline = True
        Me.txtResult.ReadOnly = True
        Me.txtResult.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.btnSynchronize.Location = New System.Drawing.Point(320, 362)
        Me.btnSynchronize.Name = "btnSynchronize"
        Me.btnSynchronize.Size = New System.Drawing.Size(88, 26)
        Me.btnSynchronize.Text = "Synchronize"
        Me.btnClose.Location = New System.Drawing.Point(420, 362)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(88, 26)
        Me.btnClose.Text = "Close"
        Me.ClientSize = New System.Drawing.Size(520, 400)
        Me.Controls.Add(Me.ListUsers)
        Me.Controls.Add(Me.txtResult)
        Me.Controls.Add(Me.btnSynchronize)
        Me.Controls.Add(Me.btnClose)
        Me.Name = "frmPreConvertScreen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "torvolio Sync - Synchronize"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ListUsers As System.Windows.Forms.ListView
    Friend WithEvents txtResult As System.Windows.Forms.TextBox
    Friend WithEvents btnSynchronize As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
