<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCopyExchangeData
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
        Me.ListACTUsers = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CopyExchangeData = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.chkContacts = New System.Windows.Forms.CheckBox()
        Me.chkCalendar = New System.Windows.Forms.CheckBox()
        Me.chkTasks = New System.Windows.Forms.CheckBox()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ListACTUsers
        '
        Me.ListACTUsers.CheckBoxes = True
        Me.ListACTUsers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.ListACTUsers.Location = New System.Drawing.Point(0, 0)
        Me.ListACTUsers.Name = "ListACTUsers"
        Me.ListACTUsers.Size = New System.Drawing.Size(332, 344)
        Me.ListACTUsers.TabIndex = 0
        Me.ListACTUsers.UseCompatibleStateImageBehavior = False
        Me.ListACTUsers.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Act! Users"
        Me.ColumnHeader1.Width = 234
        '
        'CopyExchangeData
        '
        Me.CopyExchangeData.Location = New System.Drawing.Point(225, 391)
        Me.CopyExchangeData.Name = "CopyExchangeData"
        Me.CopyExchangeData.Size = New System.Drawing.Size(107, 28)
        Me.CopyExchangeData.TabIndex = 1
        Me.CopyExchangeData.Text = "Copy"
        Me.CopyExchangeData.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 421)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(332, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(158, 17)
        Me.ToolStripStatusLabel1.Spring = True
        '
        'chkContacts
        '
        Me.chkContacts.AutoSize = True
        Me.chkContacts.Checked = True
        Me.chkContacts.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkContacts.Location = New System.Drawing.Point(17, 363)
        Me.chkContacts.Name = "chkContacts"
        Me.chkContacts.Size = New System.Drawing.Size(68, 17)
        Me.chkContacts.TabIndex = 3
        Me.chkContacts.Text = "Contacts"
        Me.chkContacts.UseVisualStyleBackColor = True
        '
        'chkCalendar
        '
        Me.chkCalendar.AutoSize = True
        Me.chkCalendar.Checked = True
        Me.chkCalendar.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCalendar.Location = New System.Drawing.Point(17, 382)
        Me.chkCalendar.Name = "chkCalendar"
        Me.chkCalendar.Size = New System.Drawing.Size(68, 17)
        Me.chkCalendar.TabIndex = 4
        Me.chkCalendar.Text = "Calendar"
        Me.chkCalendar.UseVisualStyleBackColor = True
        '
        'chkTasks
        '
        Me.chkTasks.AutoSize = True
        Me.chkTasks.Location = New System.Drawing.Point(17, 402)
        Me.chkTasks.Name = "chkTasks"
        Me.chkTasks.Size = New System.Drawing.Size(55, 17)
        Me.chkTasks.TabIndex = 5
        Me.chkTasks.Text = "Tasks"
        Me.chkTasks.UseVisualStyleBackColor = True
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(158, 17)
        Me.ToolStripStatusLabel2.Spring = True
        '
        'frmCopyExchangeData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(332, 443)
        Me.Controls.Add(Me.chkTasks)
        Me.Controls.Add(Me.chkCalendar)
        Me.Controls.Add(Me.chkContacts)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.CopyExchangeData)
        Me.Controls.Add(Me.ListACTUsers)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCopyExchangeData"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Copy Outlook/Exchange Folders"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ListACTUsers As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents CopyExchangeData As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents chkContacts As System.Windows.Forms.CheckBox
    Friend WithEvents chkCalendar As System.Windows.Forms.CheckBox
    Friend WithEvents chkTasks As System.Windows.Forms.CheckBox
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel

End Class
