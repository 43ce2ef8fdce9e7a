<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBouncedEmailsMarkerEdit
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
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ComboSearchPosition = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtBouncedEmailMarker = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtBouncedEmailID = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(409, 89)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(95, 25)
        Me.Button2.TabIndex = 11
        Me.Button2.Text = "Close"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(302, 89)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(95, 25)
        Me.Button1.TabIndex = 10
        Me.Button1.Text = "Save"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'ComboSearchPosition
        '
        Me.ComboSearchPosition.FormattingEnabled = True
        Me.ComboSearchPosition.Items.AddRange(New Object() {"Beginning of Subject Line", "In Subject Line"})
        Me.ComboSearchPosition.Location = New System.Drawing.Point(302, 30)
        Me.ComboSearchPosition.Name = "ComboSearchPosition"
        Me.ComboSearchPosition.Size = New System.Drawing.Size(202, 21)
        Me.ComboSearchPosition.TabIndex = 9
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(302, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Marker Position"
        '
        'txtBouncedEmailMarker
        '
        Me.txtBouncedEmailMarker.Location = New System.Drawing.Point(12, 29)
        Me.txtBouncedEmailMarker.Name = "txtBouncedEmailMarker"
        Me.txtBouncedEmailMarker.Size = New System.Drawing.Size(259, 20)
        Me.txtBouncedEmailMarker.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(114, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Bounced Email Marker"
        '
        'txtBouncedEmailID
        '
        Me.txtBouncedEmailID.Location = New System.Drawing.Point(30, 86)
        Me.txtBouncedEmailID.Name = "txtBouncedEmailID"
        Me.txtBouncedEmailID.Size = New System.Drawing.Size(45, 20)
        Me.txtBouncedEmailID.TabIndex = 12
        Me.txtBouncedEmailID.Visible = False
        '
        'frmBouncedEmailsMarkerEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(510, 123)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtBouncedEmailID)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ComboSearchPosition)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtBouncedEmailMarker)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmBouncedEmailsMarkerEdit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Edit Bounced Email Identifier"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ComboSearchPosition As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtBouncedEmailMarker As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtBouncedEmailID As System.Windows.Forms.TextBox
End Class
