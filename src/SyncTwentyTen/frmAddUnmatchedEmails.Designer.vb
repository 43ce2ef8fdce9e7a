<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddUnmatchedEmails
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
        Me.components = New System.ComponentModel.Container
        Me.ListEmailAddresses = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AddThisEmailToACTDatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.DeleteThisEmailFromUnmatchedDatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ListEmailAddresses
        '
        Me.ListEmailAddresses.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.ListEmailAddresses.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ListEmailAddresses.FullRowSelect = True
        Me.ListEmailAddresses.Location = New System.Drawing.Point(4, 6)
        Me.ListEmailAddresses.Name = "ListEmailAddresses"
        Me.ListEmailAddresses.Size = New System.Drawing.Size(876, 296)
        Me.ListEmailAddresses.TabIndex = 0
        Me.ListEmailAddresses.UseCompatibleStateImageBehavior = False
        Me.ListEmailAddresses.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Email Address"
        Me.ColumnHeader1.Width = 345
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Contact Name"
        Me.ColumnHeader2.Width = 242
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(549, 308)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(208, 34)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Add Listed Email Addresses To Act!"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(775, 308)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(106, 34)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = "Close"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(11, 310)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(242, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Press DEL Key for any addresses not to be added"
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Email Subject"
        Me.ColumnHeader3.Width = 320
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddThisEmailToACTDatabaseToolStripMenuItem, Me.ToolStripMenuItem1, Me.DeleteThisEmailFromUnmatchedDatabaseToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(321, 76)
        '
        'AddThisEmailToACTDatabaseToolStripMenuItem
        '
        Me.AddThisEmailToACTDatabaseToolStripMenuItem.Name = "AddThisEmailToACTDatabaseToolStripMenuItem"
        Me.AddThisEmailToACTDatabaseToolStripMenuItem.Size = New System.Drawing.Size(320, 22)
        Me.AddThisEmailToACTDatabaseToolStripMenuItem.Text = "Add Selected Emails To Act! Database"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(317, 6)
        '
        'DeleteThisEmailFromUnmatchedDatabaseToolStripMenuItem
        '
        Me.DeleteThisEmailFromUnmatchedDatabaseToolStripMenuItem.Name = "DeleteThisEmailFromUnmatchedDatabaseToolStripMenuItem"
        Me.DeleteThisEmailFromUnmatchedDatabaseToolStripMenuItem.Size = New System.Drawing.Size(320, 22)
        Me.DeleteThisEmailFromUnmatchedDatabaseToolStripMenuItem.Text = "Delete Selected Email From Unmatched Database"
        '
        'frmAddUnmatchedEmails
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(892, 350)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ListEmailAddresses)
        Me.Name = "frmAddUnmatchedEmails"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Add Unmatched Email Addresses to Act!"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ListEmailAddresses As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AddThisEmailToACTDatabaseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DeleteThisEmailFromUnmatchedDatabaseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
