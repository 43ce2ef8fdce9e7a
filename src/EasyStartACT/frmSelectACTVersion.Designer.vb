<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectACTVersion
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
        Me.TxtMessage = New System.Windows.Forms.TextBox
        Me.Button2 = New System.Windows.Forms.Button
        Me.ComboACTVersionNumber = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        '
        'TxtMessage
        '
        Me.TxtMessage.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtMessage.Location = New System.Drawing.Point(16, 31)
        Me.TxtMessage.Margin = New System.Windows.Forms.Padding(7, 8, 7, 8)
        Me.TxtMessage.Multiline = True
        Me.TxtMessage.Name = "TxtMessage"
        Me.TxtMessage.Size = New System.Drawing.Size(925, 137)
        Me.TxtMessage.TabIndex = 5
        Me.TxtMessage.Text = "Could not find the ACT! version number that your running. Please select the versi" & _
            "on number from the drop-down list below."
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(526, 186)
        Me.Button2.Margin = New System.Windows.Forms.Padding(7, 8, 7, 8)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(405, 50)
        Me.Button2.TabIndex = 4
        Me.Button2.Text = "Accept ACT! Version"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'ComboACTVersionNumber
        '
        Me.ComboACTVersionNumber.FormattingEnabled = True
        Me.ComboACTVersionNumber.Items.AddRange(New Object() {"24"})
        Me.ComboACTVersionNumber.Location = New System.Drawing.Point(277, 186)
        Me.ComboACTVersionNumber.Margin = New System.Windows.Forms.Padding(7, 8, 7, 8)
        Me.ComboACTVersionNumber.Name = "ComboACTVersionNumber"
        Me.ComboACTVersionNumber.Size = New System.Drawing.Size(224, 39)
        Me.ComboACTVersionNumber.TabIndex = 3
        Me.ComboACTVersionNumber.Text = "24"
        '
        'frmSelectACTVersion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(16.0!, 31.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1010, 369)
        Me.Controls.Add(Me.TxtMessage)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.ComboACTVersionNumber)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(7, 8, 7, 8)
        Me.Name = "frmSelectACTVersion"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Select ACT! Version"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TxtMessage As System.Windows.Forms.TextBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents ComboACTVersionNumber As System.Windows.Forms.ComboBox
End Class
