<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegenerateBodyandSubjectText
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
    Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
    Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
    Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
    Me.CopyExchangeData = New System.Windows.Forms.Button()
    Me.ListACTUsers = New System.Windows.Forms.ListView()
    Me.chkContactBodyText = New System.Windows.Forms.CheckBox()
    Me.chkActivitiesSubjectLine = New System.Windows.Forms.CheckBox()
    Me.chkActivitiesBodyText = New System.Windows.Forms.CheckBox()
    Me.StatusStrip1.SuspendLayout()
    Me.SuspendLayout()
    '
    'ToolStripStatusLabel1
    '
    Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
    Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(320, 17)
    Me.ToolStripStatusLabel1.Spring = True
    '
    'ColumnHeader1
    '
    Me.ColumnHeader1.Text = "Act! Users"
    Me.ColumnHeader1.Width = 234
    '
    'StatusStrip1
    '
    Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
    Me.StatusStrip1.Location = New System.Drawing.Point(0, 474)
    Me.StatusStrip1.Name = "StatusStrip1"
    Me.StatusStrip1.Size = New System.Drawing.Size(335, 22)
    Me.StatusStrip1.SizingGrip = False
    Me.StatusStrip1.TabIndex = 8
    Me.StatusStrip1.Text = "StatusStrip1"
    '
    'CopyExchangeData
    '
    Me.CopyExchangeData.Location = New System.Drawing.Point(134, 441)
    Me.CopyExchangeData.Name = "CopyExchangeData"
    Me.CopyExchangeData.Size = New System.Drawing.Size(198, 28)
    Me.CopyExchangeData.TabIndex = 7
    Me.CopyExchangeData.Text = "Regenerate Text"
    Me.CopyExchangeData.UseVisualStyleBackColor = True
    '
    'ListACTUsers
    '
    Me.ListACTUsers.CheckBoxes = True
    Me.ListACTUsers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
    Me.ListACTUsers.Location = New System.Drawing.Point(0, 0)
    Me.ListACTUsers.Name = "ListACTUsers"
    Me.ListACTUsers.Size = New System.Drawing.Size(332, 366)
    Me.ListACTUsers.TabIndex = 6
    Me.ListACTUsers.UseCompatibleStateImageBehavior = False
    Me.ListACTUsers.View = System.Windows.Forms.View.Details
    '
    'chkContactBodyText
    '
    Me.chkContactBodyText.AutoSize = True
    Me.chkContactBodyText.Location = New System.Drawing.Point(132, 373)
    Me.chkContactBodyText.Name = "chkContactBodyText"
    Me.chkContactBodyText.Size = New System.Drawing.Size(114, 17)
    Me.chkContactBodyText.TabIndex = 9
    Me.chkContactBodyText.Text = "Contact Body Text"
    Me.chkContactBodyText.UseVisualStyleBackColor = True
    '
    'chkActivitiesSubjectLine
    '
    Me.chkActivitiesSubjectLine.AutoSize = True
    Me.chkActivitiesSubjectLine.Location = New System.Drawing.Point(132, 418)
    Me.chkActivitiesSubjectLine.Name = "chkActivitiesSubjectLine"
    Me.chkActivitiesSubjectLine.Size = New System.Drawing.Size(130, 17)
    Me.chkActivitiesSubjectLine.TabIndex = 10
    Me.chkActivitiesSubjectLine.Text = "Activities Subject Line"
    Me.chkActivitiesSubjectLine.UseVisualStyleBackColor = True
    '
    'chkActivitiesBodyText
    '
    Me.chkActivitiesBodyText.AutoSize = True
    Me.chkActivitiesBodyText.Location = New System.Drawing.Point(132, 395)
    Me.chkActivitiesBodyText.Name = "chkActivitiesBodyText"
    Me.chkActivitiesBodyText.Size = New System.Drawing.Size(119, 17)
    Me.chkActivitiesBodyText.TabIndex = 11
    Me.chkActivitiesBodyText.Text = "Activities Body Text"
    Me.chkActivitiesBodyText.UseVisualStyleBackColor = True
    '
    'frmRegenerateContactBodyText
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(335, 496)
    Me.Controls.Add(Me.chkActivitiesBodyText)
    Me.Controls.Add(Me.chkActivitiesSubjectLine)
    Me.Controls.Add(Me.chkContactBodyText)
    Me.Controls.Add(Me.StatusStrip1)
    Me.Controls.Add(Me.CopyExchangeData)
    Me.Controls.Add(Me.ListACTUsers)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "frmRegenerateContactBodyText"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Regenerate Body Text"
    Me.StatusStrip1.ResumeLayout(False)
    Me.StatusStrip1.PerformLayout()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents CopyExchangeData As System.Windows.Forms.Button
    Friend WithEvents ListACTUsers As System.Windows.Forms.ListView
    Friend WithEvents chkContactBodyText As System.Windows.Forms.CheckBox
    Friend WithEvents chkActivitiesSubjectLine As System.Windows.Forms.CheckBox
    Friend WithEvents chkActivitiesBodyText As System.Windows.Forms.CheckBox
End Class
