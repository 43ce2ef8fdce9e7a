<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDatabaseFix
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
        Me.Button1 = New System.Windows.Forms.Button()
        Me.txtDatabaseToFix = New System.Windows.Forms.TextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(568, 30)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(93, 31)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Browse"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'txtDatabaseToFix
        '
        Me.txtDatabaseToFix.Location = New System.Drawing.Point(7, 36)
        Me.txtDatabaseToFix.Name = "txtDatabaseToFix"
        Me.txtDatabaseToFix.Size = New System.Drawing.Size(555, 20)
        Me.txtDatabaseToFix.TabIndex = 1
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(535, 98)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(126, 53)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = "Fix"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'frmDatabaseFix
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(673, 163)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.txtDatabaseToFix)
        Me.Controls.Add(Me.Button1)
        Me.Name = "frmDatabaseFix"
        Me.Text = "frmDatabaseFix"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Button1 As Button
    Friend WithEvents txtDatabaseToFix As TextBox
    Friend WithEvents Button2 As Button
End Class
