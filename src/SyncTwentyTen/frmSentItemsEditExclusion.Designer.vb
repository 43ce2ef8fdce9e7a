<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
 Partial Class frmSentItemsEditExclusion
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
        Me.SaveExclusion = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblCondition = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtFieldValue = New System.Windows.Forms.TextBox()
        Me.ComboCondition = New System.Windows.Forms.ComboBox()
        Me.ComboEmailField = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'SaveExclusion
        '
        Me.SaveExclusion.Location = New System.Drawing.Point(373, 55)
        Me.SaveExclusion.Name = "SaveExclusion"
        Me.SaveExclusion.Size = New System.Drawing.Size(107, 26)
        Me.SaveExclusion.TabIndex = 13
        Me.SaveExclusion.Text = "Save"
        Me.SaveExclusion.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(278, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(68, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Email Field"
        '
        'lblCondition
        '
        Me.lblCondition.AutoSize = True
        Me.lblCondition.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCondition.Location = New System.Drawing.Point(184, 12)
        Me.lblCondition.Name = "lblCondition"
        Me.lblCondition.Size = New System.Drawing.Size(60, 13)
        Me.lblCondition.TabIndex = 11
        Me.lblCondition.Text = "Condition"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(14, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 13)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Field Value"
        '
        'txtFieldValue
        '
        Me.txtFieldValue.Location = New System.Drawing.Point(13, 30)
        Me.txtFieldValue.Name = "txtFieldValue"
        Me.txtFieldValue.Size = New System.Drawing.Size(168, 20)
        Me.txtFieldValue.TabIndex = 9
        '
        'ComboCondition
        '
        Me.ComboCondition.FormattingEnabled = True
        Me.ComboCondition.Items.AddRange(New Object() {">", "<", "<>", "=", "in", "not in"})
        Me.ComboCondition.Location = New System.Drawing.Point(187, 30)
        Me.ComboCondition.Name = "ComboCondition"
        Me.ComboCondition.Size = New System.Drawing.Size(85, 21)
        Me.ComboCondition.TabIndex = 8
        '
        'ComboEmailField
        '
        Me.ComboEmailField.FormattingEnabled = True
        Me.ComboEmailField.Location = New System.Drawing.Point(278, 30)
        Me.ComboEmailField.Name = "ComboEmailField"
        Me.ComboEmailField.Size = New System.Drawing.Size(202, 21)
        Me.ComboEmailField.TabIndex = 7
        '
        'frmSentItemsEditExclusion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(488, 87)
        Me.Controls.Add(Me.SaveExclusion)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblCondition)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtFieldValue)
        Me.Controls.Add(Me.ComboCondition)
        Me.Controls.Add(Me.ComboEmailField)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSentItemsEditExclusion"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sent Items Edit Exclusion"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SaveExclusion As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblCondition As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtFieldValue As System.Windows.Forms.TextBox
    Friend WithEvents ComboCondition As System.Windows.Forms.ComboBox
    Friend WithEvents ComboEmailField As System.Windows.Forms.ComboBox
End Class
