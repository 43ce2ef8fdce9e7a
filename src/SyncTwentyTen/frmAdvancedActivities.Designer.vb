<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAdvancedActivities
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents txtSeparator As System.Windows.Forms.Label
    Friend WithEvents AddActivityGroup As System.Windows.Forms.Button
    Friend WithEvents RemoveActivityGroup As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.txtSeparator = New System.Windows.Forms.Label()
        Me.AddActivityGroup = New System.Windows.Forms.Button()
        Me.RemoveActivityGroup = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(99, 216)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(180, 17)
        Me.CheckBox1.TabIndex = 0
        Me.CheckBox1.Text = "Enable Activities Group Mapping"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'ListView1
        '
        Me.ListView1.Location = New System.Drawing.Point(5, 7)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(423, 196)
        Me.ListView1.TabIndex = 1
        Me.ListView1.UseCompatibleStateImageBehavior = False
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(61, 213)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(32, 20)
        Me.TextBox1.TabIndex = 2
        '
        'txtSeparator
        '
        Me.txtSeparator.AutoSize = True
        Me.txtSeparator.Location = New System.Drawing.Point(2, 216)
        Me.txtSeparator.Name = "txtSeparator"
        Me.txtSeparator.Size = New System.Drawing.Size(53, 13)
        Me.txtSeparator.TabIndex = 3
        Me.txtSeparator.Text = "Separator"
        '
        'AddActivityGroup
        '
        Me.AddActivityGroup.Location = New System.Drawing.Point(286, 209)
        Me.AddActivityGroup.Name = "AddActivityGroup"
        Me.AddActivityGroup.Size = New System.Drawing.Size(68, 23)
        Me.AddActivityGroup.TabIndex = 4
        Me.AddActivityGroup.Text = "Add"
        Me.AddActivityGroup.UseVisualStyleBackColor = True
        '
        'RemoveActivityGroup
        '
        Me.RemoveActivityGroup.Location = New System.Drawing.Point(360, 209)
        Me.RemoveActivityGroup.Name = "RemoveActivityGroup"
        Me.RemoveActivityGroup.Size = New System.Drawing.Size(68, 23)
        Me.RemoveActivityGroup.TabIndex = 5
        Me.RemoveActivityGroup.Text = "Remove"
        Me.RemoveActivityGroup.UseVisualStyleBackColor = True
        '
        'frmAdvancedActivities
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(439, 251)
        Me.Controls.Add(Me.RemoveActivityGroup)
        Me.Controls.Add(Me.AddActivityGroup)
        Me.Controls.Add(Me.txtSeparator)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.CheckBox1)
        Me.Name = "frmAdvancedActivities"
        Me.Text = "Advanced Activities"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
