<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWelcomeScreen
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtExpirationMessage = New System.Windows.Forms.TextBox()
        Me.btnContinue = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.txtExpirationMessage.Location = New System.Drawing.Point(12, 20)
        Me.txtExpirationMessage.Name = "txtExpirationMessage"
        Me.txtExpirationMessage.Size = New System.Drawing.Size(396, 20)
        Me.btnContinue.Location = New System.Drawing.Point(320, 100)
        Me.btnContinue.Name = "btnContinue"
        Me.btnContinue.Size = New System.Drawing.Size(88, 26)
        Me.btnContinue.Text = "Continue"
        Me.AcceptButton = Me.btnContinue
        Me.ClientSize = New System.Drawing.Size(420, 140)
        Me.Controls.Add(Me.txtExpirationMessage)
        Me.Controls.Add(Me.btnContinue)
        Me.Name = "frmWelcomeScreen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "torvolio Sync"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtExpirationMessage As System.Windows.Forms.TextBox
    Friend WithEvents btnContinue As System.Windows.Forms.Button
End Class
