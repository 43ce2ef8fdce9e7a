<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChangeACTVersion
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
        Me.TxtMessage = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ComboACTVersionNumber = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'TxtMessage
        '
        Me.TxtMessage.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtMessage.Location = New System.Drawing.Point(12, 29)
        Me.TxtMessage.Margin = New System.Windows.Forms.Padding(7, 8, 7, 8)
        Me.TxtMessage.Multiline = True
        Me.TxtMessage.Name = "TxtMessage"
        Me.TxtMessage.Size = New System.Drawing.Size(925, 216)
        Me.TxtMessage.TabIndex = 5
        Me.TxtMessage.Text = "This option allows you to change the default Act! Version torvolio Sync is accessing."
        Me.TxtMessage.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(539, 265)
        Me.Button1.Margin = New System.Windows.Forms.Padding(7, 8, 7, 8)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(405, 50)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "Change Default Act! Version"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'ComboACTVersionNumber
        '
        Me.ComboACTVersionNumber.FormattingEnabled = True
        Me.ComboACTVersionNumber.Items.AddRange(New Object() {"24"})
        Me.ComboACTVersionNumber.Location = New System.Drawing.Point(292, 265)
        Me.ComboACTVersionNumber.Margin = New System.Windows.Forms.Padding(7, 8, 7, 8)
        Me.ComboACTVersionNumber.Name = "ComboACTVersionNumber"
        Me.ComboACTVersionNumber.Size = New System.Drawing.Size(224, 39)
        Me.ComboACTVersionNumber.Sorted = True
        Me.ComboACTVersionNumber.TabIndex = 3
        Me.ComboACTVersionNumber.Text = "24"
        '
        'frmChangeACTVersion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(16.0!, 31.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(965, 343)
        Me.Controls.Add(Me.TxtMessage)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ComboACTVersionNumber)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Margin = New System.Windows.Forms.Padding(7, 8, 7, 8)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmChangeACTVersion"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Change Act! Version"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TxtMessage As TextBox
    Friend WithEvents Button1 As Button
    Friend WithEvents ComboACTVersionNumber As ComboBox
End Class
