<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCleanupActivitiesTable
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
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.Button2 = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.chkDuplicates = New System.Windows.Forms.CheckBox
        Me.chkOrphans = New System.Windows.Forms.CheckBox
        Me.chkCleared = New System.Windows.Forms.CheckBox
        Me.chkDeleted = New System.Windows.Forms.CheckBox
        Me.chkFixRecurring = New System.Windows.Forms.CheckBox
        Me.chkEmpty = New System.Windows.Forms.CheckBox
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(42, 20)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(332, 39)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Cleanup Activities Table"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 62)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(375, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "WARNING: Make a backup of your Act! database before you rung this tool!!!"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 277)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(425, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(410, 17)
        Me.ToolStripStatusLabel1.Spring = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(150, 230)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(96, 28)
        Me.Button2.TabIndex = 3
        Me.Button2.Text = "Close"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(22, 85)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(378, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Duplicates, cleared, deleted, recurring and rogue Activities are taken care off..." & _
            ""
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(22, 110)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(250, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "This is a complimentary tool for torvolio Sync customers"
        '
        'chkDuplicates
        '
        Me.chkDuplicates.AutoSize = True
        Me.chkDuplicates.Checked = True
        Me.chkDuplicates.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDuplicates.Location = New System.Drawing.Point(32, 133)
        Me.chkDuplicates.Name = "chkDuplicates"
        Me.chkDuplicates.Size = New System.Drawing.Size(76, 17)
        Me.chkDuplicates.TabIndex = 6
        Me.chkDuplicates.Text = "Duplicates"
        Me.chkDuplicates.UseVisualStyleBackColor = True
        '
        'chkOrphans
        '
        Me.chkOrphans.AutoSize = True
        Me.chkOrphans.Checked = True
        Me.chkOrphans.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOrphans.Location = New System.Drawing.Point(32, 156)
        Me.chkOrphans.Name = "chkOrphans"
        Me.chkOrphans.Size = New System.Drawing.Size(66, 17)
        Me.chkOrphans.TabIndex = 7
        Me.chkOrphans.Text = "Orphans"
        Me.chkOrphans.UseVisualStyleBackColor = True
        '
        'chkCleared
        '
        Me.chkCleared.AutoSize = True
        Me.chkCleared.Checked = True
        Me.chkCleared.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCleared.Location = New System.Drawing.Point(32, 179)
        Me.chkCleared.Name = "chkCleared"
        Me.chkCleared.Size = New System.Drawing.Size(62, 17)
        Me.chkCleared.TabIndex = 8
        Me.chkCleared.Text = "Cleared"
        Me.chkCleared.UseVisualStyleBackColor = True
        '
        'chkDeleted
        '
        Me.chkDeleted.AutoSize = True
        Me.chkDeleted.Checked = True
        Me.chkDeleted.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDeleted.Location = New System.Drawing.Point(170, 133)
        Me.chkDeleted.Name = "chkDeleted"
        Me.chkDeleted.Size = New System.Drawing.Size(63, 17)
        Me.chkDeleted.TabIndex = 9
        Me.chkDeleted.Text = "Deleted"
        Me.chkDeleted.UseVisualStyleBackColor = True
        '
        'chkFixRecurring
        '
        Me.chkFixRecurring.AutoSize = True
        Me.chkFixRecurring.Checked = True
        Me.chkFixRecurring.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFixRecurring.Location = New System.Drawing.Point(170, 156)
        Me.chkFixRecurring.Name = "chkFixRecurring"
        Me.chkFixRecurring.Size = New System.Drawing.Size(88, 17)
        Me.chkFixRecurring.TabIndex = 10
        Me.chkFixRecurring.Text = "Fix Recurring"
        Me.chkFixRecurring.UseVisualStyleBackColor = True
        '
        'chkEmpty
        '
        Me.chkEmpty.AutoSize = True
        Me.chkEmpty.Checked = True
        Me.chkEmpty.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEmpty.Location = New System.Drawing.Point(170, 179)
        Me.chkEmpty.Name = "chkEmpty"
        Me.chkEmpty.Size = New System.Drawing.Size(160, 17)
        Me.chkEmpty.TabIndex = 11
        Me.chkEmpty.Text = "Empty (No Regarding String)"
        Me.chkEmpty.UseVisualStyleBackColor = True
        '
        'frmCleanupActivitiesTable
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(425, 299)
        Me.Controls.Add(Me.chkEmpty)
        Me.Controls.Add(Me.chkFixRecurring)
        Me.Controls.Add(Me.chkDeleted)
        Me.Controls.Add(Me.chkCleared)
        Me.Controls.Add(Me.chkOrphans)
        Me.Controls.Add(Me.chkDuplicates)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button1)
        Me.Name = "frmCleanupActivitiesTable"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cleanup Activities Table"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkDuplicates As System.Windows.Forms.CheckBox
    Friend WithEvents chkOrphans As System.Windows.Forms.CheckBox
    Friend WithEvents chkCleared As System.Windows.Forms.CheckBox
    Friend WithEvents chkDeleted As System.Windows.Forms.CheckBox
    Friend WithEvents chkFixRecurring As System.Windows.Forms.CheckBox
    Friend WithEvents chkEmpty As System.Windows.Forms.CheckBox
End Class
