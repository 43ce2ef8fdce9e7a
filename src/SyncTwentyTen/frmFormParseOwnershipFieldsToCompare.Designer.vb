<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFormParseOwnershipFieldsToCompare
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ComboOperand1 = New System.Windows.Forms.ComboBox()
        Me.txtFieldValue1 = New System.Windows.Forms.TextBox()
        Me.ComboOperand2 = New System.Windows.Forms.ComboBox()
        Me.txtFieldValue2 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboFormUser = New System.Windows.Forms.ComboBox()
        Me.btnAddOrSave = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.ComboOperand1.Location = New System.Drawing.Point(12, 12)
        Me.ComboOperand1.Name = "ComboOperand1"
        Me.ComboOperand1.Size = New System.Drawing.Size(90, 21)
        Me.ComboOperand1.Items.AddRange(New Object() {">", "=>", "=", "<", "<=", "in", "not in", "isEmpty"})
        Me.txtFieldValue1.Location = New System.Drawing.Point(110, 12)
        Me.txtFieldValue1.Name = "txtFieldValue1"
        Me.txtFieldValue1.Size = New System.Drawing.Size(298, 20)
        Me.ComboOperand2.Location = New System.Drawing.Point(12, 42)
        Me.ComboOperand2.Name = "ComboOperand2"
        Me.ComboOperand2.Size = New System.Drawing.Size(90, 21)
        Me.ComboOperand2.Items.AddRange(New Object() {">", "=>", "=", "<", "<=", "in", "not in", "isEmpty"})
        Me.txtFieldValue2.Location = New System.Drawing.Point(110, 42)
        Me.txtFieldValue2.Name = "txtFieldValue2"
        Me.txtFieldValue2.Size = New System.Drawing.Size(298, 20)
        Me.Label1.Location = New System.Drawing.Point(12, 75)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 20)
        Me.Label1.Text = "Owner"
        Me.ComboFormUser.Location = New System.Drawing.Point(110, 72)
        Me.ComboFormUser.Name = "ComboFormUser"
        Me.ComboFormUser.Size = New System.Drawing.Size(298, 21)
        Me.btnAddOrSave.Location = New System.Drawing.Point(220, 110)
        Me.btnAddOrSave.Name = "btnAddOrSave"
        Me.btnAddOrSave.Size = New System.Drawing.Size(88, 26)
        Me.btnAddOrSave.Text = "Add"
        Me.btnCancel.Location = New System.Drawing.Point(320, 110)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(88, 26)
        Me.btnCancel.Text = "Cancel"
        Me.ClientSize = New System.Drawing.Size(420, 150)
        Me.Controls.Add(Me.ComboOperand1)
        Me.Controls.Add(Me.txtFieldValue1)
        Me.Controls.Add(Me.ComboOperand2)
        Me.Controls.Add(Me.txtFieldValue2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ComboFormUser)
        Me.Controls.Add(Me.btnAddOrSave)
        Me.Controls.Add(Me.btnCancel)
        Me.Name = "frmFormParseOwnershipFieldsToCompare"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ownership by Field Value"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ComboOperand1 As System.Windows.Forms.ComboBox
    Friend WithEvents txtFieldValue1 As System.Windows.Forms.TextBox
    Friend WithEvents ComboOperand2 As System.Windows.Forms.ComboBox
    Friend WithEvents txtFieldValue2 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboFormUser As System.Windows.Forms.ComboBox
    Friend WithEvents btnAddOrSave As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
