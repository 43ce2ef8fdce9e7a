<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSentItemsAddExclusion
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ComboEmailField = New System.Windows.Forms.ComboBox()
        Me.ComboCondition = New System.Windows.Forms.ComboBox()
        Me.txtFieldValue = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblCondition = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ComboEmailField
        '
        Me.ComboEmailField.FormattingEnabled = true
        Me.ComboEmailField.Location = New System.Drawing.Point(276, 34)
        Me.ComboEmailField.Name = "ComboEmailField"
        Me.ComboEmailField.Size = New System.Drawing.Size(202, 21)
        Me.ComboEmailField.TabIndex = 0
        '
        'ComboCondition
        '
        Me.ComboCondition.FormattingEnabled = true
        Me.ComboCondition.Items.AddRange(New Object() {">", "<", "<>", "=", "in", "not in"})
        Me.ComboCondition.Location = New System.Drawing.Point(185, 34)
        Me.ComboCondition.Name = "ComboCondition"
        Me.ComboCondition.Size = New System.Drawing.Size(85, 21)
        Me.ComboCondition.TabIndex = 1
        '
        'txtFieldValue
        '
        Me.txtFieldValue.Location = New System.Drawing.Point(11, 34)
        Me.txtFieldValue.Name = "txtFieldValue"
        Me.txtFieldValue.Size = New System.Drawing.Size(168, 20)
        Me.txtFieldValue.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = true
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Field Value"
        '
        'lblCondition
        '
        Me.lblCondition.AutoSize = true
        Me.lblCondition.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblCondition.Location = New System.Drawing.Point(182, 16)
        Me.lblCondition.Name = "lblCondition"
        Me.lblCondition.Size = New System.Drawing.Size(60, 13)
        Me.lblCondition.TabIndex = 4
        Me.lblCondition.Text = "Condition"
        '
        'Label3
        '
        Me.Label3.AutoSize = true
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label3.Location = New System.Drawing.Point(276, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(68, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Email Field"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(371, 59)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(107, 26)
        Me.Button1.TabIndex = 6
        Me.Button1.Text = "Add"
        Me.Button1.UseVisualStyleBackColor = true
        '
        'frmSentItemsAddExclusion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(483, 92)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblCondition)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtFieldValue)
        Me.Controls.Add(Me.ComboCondition)
        Me.Controls.Add(Me.ComboEmailField)
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "frmSentItemsAddExclusion"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Add Sent Item Exclusion"
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Friend WithEvents ComboEmailField As System.Windows.Forms.ComboBox
    Friend WithEvents ComboCondition As System.Windows.Forms.ComboBox
    Friend WithEvents txtFieldValue As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblCondition As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
