<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmListACTActivityDetails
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
        Me.components = New System.ComponentModel.Container()
        Me.ListActActivities = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader12 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader13 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader14 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader15 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader20 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader8 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader9 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader10 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader11 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader17 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader18 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader19 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader16 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ExternalID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader21 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DeleteActivityToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnListFirst50 = New System.Windows.Forms.Button()
        Me.btnNext50 = New System.Windows.Forms.Button()
        Me.ComboACTSortField = New System.Windows.Forms.ComboBox()
        Me.dStartDate = New System.Windows.Forms.DateTimePicker()
        Me.dEndDate = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.CopyIDsToClipboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ListActActivities
        '
        Me.ListActActivities.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListActActivities.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader12, Me.ColumnHeader13, Me.ColumnHeader14, Me.ColumnHeader15, Me.ColumnHeader20, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader8, Me.ColumnHeader9, Me.ColumnHeader7, Me.ColumnHeader10, Me.ColumnHeader11, Me.ColumnHeader17, Me.ColumnHeader18, Me.ColumnHeader19, Me.ColumnHeader16, Me.ExternalID, Me.ColumnHeader21})
        Me.ListActActivities.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ListActActivities.FullRowSelect = True
        Me.ListActActivities.Location = New System.Drawing.Point(7, 3)
        Me.ListActActivities.Name = "ListActActivities"
        Me.ListActActivities.Size = New System.Drawing.Size(971, 381)
        Me.ListActActivities.TabIndex = 0
        Me.ListActActivities.UseCompatibleStateImageBehavior = False
        Me.ListActActivities.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Activity Regarding"
        Me.ColumnHeader1.Width = 191
        '
        'ColumnHeader12
        '
        Me.ColumnHeader12.Text = "Start Time"
        '
        'ColumnHeader13
        '
        Me.ColumnHeader13.Text = "End Time"
        '
        'ColumnHeader14
        '
        Me.ColumnHeader14.Text = "Occur Time"
        '
        'ColumnHeader15
        '
        Me.ColumnHeader15.Text = "Occur End Time"
        '
        'ColumnHeader20
        '
        Me.ColumnHeader20.DisplayIndex = 18
        Me.ColumnHeader20.Text = "Recur End Date"
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.DisplayIndex = 5
        Me.ColumnHeader2.Text = "Activity ID"
        Me.ColumnHeader2.Width = 171
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.DisplayIndex = 6
        Me.ColumnHeader3.Text = "Master ID"
        Me.ColumnHeader3.Width = 171
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.DisplayIndex = 7
        Me.ColumnHeader4.Text = "RecurSourceActivityID"
        Me.ColumnHeader4.Width = 164
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.DisplayIndex = 8
        Me.ColumnHeader5.Text = "IsCleared"
        Me.ColumnHeader5.Width = 65
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.DisplayIndex = 9
        Me.ColumnHeader6.Text = "ClearedDatesCount"
        Me.ColumnHeader6.Width = 116
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.DisplayIndex = 10
        Me.ColumnHeader8.Text = "IsFirstOccurence"
        Me.ColumnHeader8.Width = 105
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.DisplayIndex = 11
        Me.ColumnHeader9.Text = "DeletedDatesCount"
        Me.ColumnHeader9.Width = 114
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.DisplayIndex = 12
        Me.ColumnHeader7.Text = "IsRecurr"
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.DisplayIndex = 13
        Me.ColumnHeader10.Text = "Create Date"
        '
        'ColumnHeader11
        '
        Me.ColumnHeader11.DisplayIndex = 14
        Me.ColumnHeader11.Text = "Edit Date"
        '
        'ColumnHeader17
        '
        Me.ColumnHeader17.DisplayIndex = 15
        Me.ColumnHeader17.Text = "Contacts Count"
        '
        'ColumnHeader18
        '
        Me.ColumnHeader18.DisplayIndex = 16
        Me.ColumnHeader18.Text = "AssessorID"
        '
        'ColumnHeader19
        '
        Me.ColumnHeader19.DisplayIndex = 17
        Me.ColumnHeader19.Text = "ContactID"
        '
        'ColumnHeader16
        '
        Me.ColumnHeader16.Text = "IsRecurEndless"
        '
        'ExternalID
        '
        Me.ExternalID.Text = "ExternalID"
        '
        'ColumnHeader21
        '
        Me.ColumnHeader21.Text = "Invitation Status"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DeleteActivityToolStripMenuItem, Me.CopyIDsToClipboardToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(191, 70)
        '
        'DeleteActivityToolStripMenuItem
        '
        Me.DeleteActivityToolStripMenuItem.Name = "DeleteActivityToolStripMenuItem"
        Me.DeleteActivityToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.DeleteActivityToolStripMenuItem.Text = "Delete Activity"
        '
        'btnListFirst50
        '
        Me.btnListFirst50.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnListFirst50.Location = New System.Drawing.Point(984, 53)
        Me.btnListFirst50.Name = "btnListFirst50"
        Me.btnListFirst50.Size = New System.Drawing.Size(99, 28)
        Me.btnListFirst50.TabIndex = 22
        Me.btnListFirst50.Text = "First 200"
        Me.btnListFirst50.UseVisualStyleBackColor = True
        '
        'btnNext50
        '
        Me.btnNext50.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNext50.Location = New System.Drawing.Point(984, 87)
        Me.btnNext50.Name = "btnNext50"
        Me.btnNext50.Size = New System.Drawing.Size(99, 28)
        Me.btnNext50.TabIndex = 23
        Me.btnNext50.Text = "Next 200"
        Me.btnNext50.UseVisualStyleBackColor = True
        '
        'ComboACTSortField
        '
        Me.ComboACTSortField.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboACTSortField.FormattingEnabled = True
        Me.ComboACTSortField.Items.AddRange(New Object() {"MasterActivityID", "Regarding", "Start Time", "Occur Date"})
        Me.ComboACTSortField.Location = New System.Drawing.Point(984, 173)
        Me.ComboACTSortField.Name = "ComboACTSortField"
        Me.ComboACTSortField.Size = New System.Drawing.Size(137, 21)
        Me.ComboACTSortField.TabIndex = 25
        Me.ComboACTSortField.Text = "Regarding"
        '
        'dStartDate
        '
        Me.dStartDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dStartDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dStartDate.Location = New System.Drawing.Point(984, 215)
        Me.dStartDate.Name = "dStartDate"
        Me.dStartDate.Size = New System.Drawing.Size(133, 20)
        Me.dStartDate.TabIndex = 29
        '
        'dEndDate
        '
        Me.dEndDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dEndDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dEndDate.Location = New System.Drawing.Point(984, 254)
        Me.dEndDate.Name = "dEndDate"
        Me.dEndDate.Size = New System.Drawing.Size(133, 20)
        Me.dEndDate.TabIndex = 30
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(984, 200)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 13)
        Me.Label2.TabIndex = 31
        Me.Label2.Text = "Start Time"
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(986, 157)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(51, 13)
        Me.Label3.TabIndex = 32
        Me.Label3.Text = "Sort Field"
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(982, 238)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(52, 13)
        Me.Label4.TabIndex = 33
        Me.Label4.Text = "End Time"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel3})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 408)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1136, 22)
        Me.StatusStrip1.TabIndex = 37
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(373, 17)
        Me.ToolStripStatusLabel1.Spring = True
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(373, 17)
        Me.ToolStripStatusLabel2.Spring = True
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(373, 17)
        Me.ToolStripStatusLabel3.Spring = True
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(984, 3)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(140, 28)
        Me.Button1.TabIndex = 38
        Me.Button1.Text = "Refresh Activity List"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button3.Location = New System.Drawing.Point(984, 317)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(137, 27)
        Me.Button3.TabIndex = 40
        Me.Button3.Text = "Find Rogue Recurr"
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Visible = False
        '
        'Button4
        '
        Me.Button4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button4.Location = New System.Drawing.Point(984, 350)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(137, 27)
        Me.Button4.TabIndex = 41
        Me.Button4.Text = "Examine Rogue Recurr"
        Me.Button4.UseVisualStyleBackColor = True
        Me.Button4.Visible = False
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(14, 387)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(107, 13)
        Me.Label1.TabIndex = 42
        Me.Label1.Text = "Bold = Duplicates"
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Strikeout), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Red
        Me.Label5.Location = New System.Drawing.Point(146, 387)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 13)
        Me.Label5.TabIndex = 43
        Me.Label5.Text = "Red = Cleared"
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Red
        Me.Label6.Location = New System.Drawing.Point(250, 387)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(89, 13)
        Me.Label6.TabIndex = 44
        Me.Label6.Text = "Red = Deleted"
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.Location = New System.Drawing.Point(984, 121)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(99, 28)
        Me.Button2.TabIndex = 45
        Me.Button2.Text = "All"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'CopyIDsToClipboardToolStripMenuItem
        '
        Me.CopyIDsToClipboardToolStripMenuItem.Name = "CopyIDsToClipboardToolStripMenuItem"
        Me.CopyIDsToClipboardToolStripMenuItem.Size = New System.Drawing.Size(190, 22)
        Me.CopyIDsToClipboardToolStripMenuItem.Text = "Copy IDs to Clipboard"
        '
        'frmListACTActivityDetails
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1136, 430)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.btnNext50)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.dStartDate)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.dEndDate)
        Me.Controls.Add(Me.ListActActivities)
        Me.Controls.Add(Me.ComboACTSortField)
        Me.Controls.Add(Me.btnListFirst50)
        Me.Name = "frmListACTActivityDetails"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Act! Activities Items"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ListActActivities As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader10 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader11 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader12 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnListFirst50 As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader13 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader14 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader15 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnNext50 As System.Windows.Forms.Button
    Friend WithEvents ComboACTSortField As System.Windows.Forms.ComboBox
    Friend WithEvents dStartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dEndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader17 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader18 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader19 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader20 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents DeleteActivityToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader16 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents ExternalID As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader21 As System.Windows.Forms.ColumnHeader
    Friend WithEvents CopyIDsToClipboardToolStripMenuItem As ToolStripMenuItem
End Class
