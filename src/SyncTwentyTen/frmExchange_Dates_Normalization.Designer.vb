<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExchange_Dates_Normalization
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
        Me.ListUsers = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Button1 = New System.Windows.Forms.Button()
        Me.chkTasks = New System.Windows.Forms.CheckBox()
        Me.chkCalendar = New System.Windows.Forms.CheckBox()
        Me.chkContacts = New System.Windows.Forms.CheckBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ListUsers
        '
        Me.ListUsers.CheckBoxes = True
        Me.ListUsers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.ListUsers.Location = New System.Drawing.Point(5, 6)
        Me.ListUsers.Name = "ListUsers"
        Me.ListUsers.Size = New System.Drawing.Size(242, 389)
        Me.ListUsers.TabIndex = 0
        Me.ListUsers.UseCompatibleStateImageBehavior = False
        Me.ListUsers.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Users"
        Me.ColumnHeader1.Width = 218
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(100, 420)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(147, 37)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Normalize"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'chkTasks
        '
        Me.chkTasks.AutoSize = True
        Me.chkTasks.Location = New System.Drawing.Point(12, 440)
        Me.chkTasks.Name = "chkTasks"
        Me.chkTasks.Size = New System.Drawing.Size(55, 17)
        Me.chkTasks.TabIndex = 8
        Me.chkTasks.Text = "Tasks"
        Me.chkTasks.UseVisualStyleBackColor = True
        '
        'chkCalendar
        '
        Me.chkCalendar.AutoSize = True
        Me.chkCalendar.Checked = True
        Me.chkCalendar.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCalendar.Location = New System.Drawing.Point(12, 420)
        Me.chkCalendar.Name = "chkCalendar"
        Me.chkCalendar.Size = New System.Drawing.Size(68, 17)
        Me.chkCalendar.TabIndex = 7
        Me.chkCalendar.Text = "Calendar"
        Me.chkCalendar.UseVisualStyleBackColor = True
        '
        'chkContacts
        '
        Me.chkContacts.AutoSize = True
        Me.chkContacts.Checked = True
        Me.chkContacts.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkContacts.Location = New System.Drawing.Point(12, 401)
        Me.chkContacts.Name = "chkContacts"
        Me.chkContacts.Size = New System.Drawing.Size(68, 17)
        Me.chkContacts.TabIndex = 6
        Me.chkContacts.Text = "Contacts"
        Me.chkContacts.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 464)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(254, 22)
        Me.StatusStrip1.TabIndex = 9
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(208, 17)
        Me.ToolStripStatusLabel1.Spring = True
        '
        'frmExchange_Dates_Normalization
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(254, 486)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.chkTasks)
        Me.Controls.Add(Me.chkCalendar)
        Me.Controls.Add(Me.chkContacts)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ListUsers)
        Me.Name = "frmExchange_Dates_Normalization"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Exchange Dates Normalization"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ListUsers As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents chkTasks As System.Windows.Forms.CheckBox
    Friend WithEvents chkCalendar As System.Windows.Forms.CheckBox
    Friend WithEvents chkContacts As System.Windows.Forms.CheckBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
End Class
