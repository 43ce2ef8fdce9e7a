<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCleanOutlookCalendarDuplicates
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
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkDuplicates = New System.Windows.Forms.CheckBox()
        Me.chkEmptySubject = New System.Windows.Forms.CheckBox()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(30, 129)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(317, 48)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Clean Outlook Calendar"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 189)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(381, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(366, 17)
        Me.ToolStripStatusLabel1.Spring = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(27, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(315, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Make a copy/backup of your Calendar folder"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(84, 41)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(193, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "BEFORE running this tool!!!"
        '
        'chkDuplicates
        '
        Me.chkDuplicates.AutoSize = True
        Me.chkDuplicates.Checked = True
        Me.chkDuplicates.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDuplicates.Location = New System.Drawing.Point(83, 72)
        Me.chkDuplicates.Name = "chkDuplicates"
        Me.chkDuplicates.Size = New System.Drawing.Size(76, 17)
        Me.chkDuplicates.TabIndex = 4
        Me.chkDuplicates.Text = "Duplicates"
        Me.chkDuplicates.UseVisualStyleBackColor = True
        '
        'chkEmptySubject
        '
        Me.chkEmptySubject.AutoSize = True
        Me.chkEmptySubject.Checked = True
        Me.chkEmptySubject.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEmptySubject.Location = New System.Drawing.Point(83, 95)
        Me.chkEmptySubject.Name = "chkEmptySubject"
        Me.chkEmptySubject.Size = New System.Drawing.Size(117, 17)
        Me.chkEmptySubject.TabIndex = 5
        Me.chkEmptySubject.Text = "Empty Subject Line"
        Me.chkEmptySubject.UseVisualStyleBackColor = True
        '
        'frmCleanOutlookCalendarDuplicates
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(381, 211)
        Me.Controls.Add(Me.chkEmptySubject)
        Me.Controls.Add(Me.chkDuplicates)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.Button1)
        Me.Name = "frmCleanOutlookCalendarDuplicates"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Clean Outlook Calendar"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Button1 As Button
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents chkDuplicates As CheckBox
    Friend WithEvents chkEmptySubject As CheckBox
End Class
