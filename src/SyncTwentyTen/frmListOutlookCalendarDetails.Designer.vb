<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmListOutlookCalendarDetails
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
        Me.ListCalendar = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader8 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader9 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CopyBillinginformationToClipboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.DeleteThisItemInOutlookToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.FirstContacts = New System.Windows.Forms.Button()
        Me.NextContacts = New System.Windows.Forms.Button()
        Me.AllContacts = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.txtFindString = New System.Windows.Forms.TextBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dStartDate = New System.Windows.Forms.DateTimePicker()
        Me.dEndDate = New System.Windows.Forms.DateTimePicker()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ListCalendar
        '
        Me.ListCalendar.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListCalendar.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader4, Me.ColumnHeader6, Me.ColumnHeader2, Me.ColumnHeader5, Me.ColumnHeader3, Me.ColumnHeader8, Me.ColumnHeader7, Me.ColumnHeader9})
        Me.ListCalendar.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ListCalendar.FullRowSelect = True
        Me.ListCalendar.Location = New System.Drawing.Point(0, 1)
        Me.ListCalendar.MultiSelect = False
        Me.ListCalendar.Name = "ListCalendar"
        Me.ListCalendar.Size = New System.Drawing.Size(1075, 374)
        Me.ListCalendar.TabIndex = 2
        Me.ListCalendar.UseCompatibleStateImageBehavior = False
        Me.ListCalendar.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Subject"
        Me.ColumnHeader1.Width = 227
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Start Time"
        Me.ColumnHeader4.Width = 164
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "End Time"
        Me.ColumnHeader6.Width = 116
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "BillingInformation"
        Me.ColumnHeader2.Width = 171
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Create Date"
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Modification Date"
        Me.ColumnHeader3.Width = 171
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "EntryID"
        Me.ColumnHeader8.Width = 100
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "SenderEmail"
        Me.ColumnHeader7.Width = 180
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "SenderName"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyBillinginformationToClipboardToolStripMenuItem, Me.ToolStripMenuItem1, Me.ToolStripSeparator1, Me.DeleteThisItemInOutlookToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(216, 76)
        '
        'CopyBillinginformationToClipboardToolStripMenuItem
        '
        Me.CopyBillinginformationToClipboardToolStripMenuItem.Name = "CopyBillinginformationToClipboardToolStripMenuItem"
        Me.CopyBillinginformationToClipboardToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.CopyBillinginformationToClipboardToolStripMenuItem.Text = "Copy Fields To Clipboard"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(215, 22)
        Me.ToolStripMenuItem1.Text = "List Recipients"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(212, 6)
        '
        'DeleteThisItemInOutlookToolStripMenuItem
        '
        Me.DeleteThisItemInOutlookToolStripMenuItem.Name = "DeleteThisItemInOutlookToolStripMenuItem"
        Me.DeleteThisItemInOutlookToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.DeleteThisItemInOutlookToolStripMenuItem.Text = "Delete this item in Outlook"
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(47, 387)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(147, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Bold = Duplicate Activity"
        '
        'Button3
        '
        Me.Button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button3.Location = New System.Drawing.Point(1178, 360)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(76, 24)
        Me.Button3.TabIndex = 8
        Me.Button3.Text = "Close"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'FirstContacts
        '
        Me.FirstContacts.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FirstContacts.Location = New System.Drawing.Point(1081, 34)
        Me.FirstContacts.Name = "FirstContacts"
        Me.FirstContacts.Size = New System.Drawing.Size(79, 25)
        Me.FirstContacts.TabIndex = 21
        Me.FirstContacts.Text = "First 200"
        Me.FirstContacts.UseVisualStyleBackColor = True
        '
        'NextContacts
        '
        Me.NextContacts.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NextContacts.Location = New System.Drawing.Point(1081, 65)
        Me.NextContacts.Name = "NextContacts"
        Me.NextContacts.Size = New System.Drawing.Size(79, 25)
        Me.NextContacts.TabIndex = 20
        Me.NextContacts.Text = "Next 200"
        Me.NextContacts.UseVisualStyleBackColor = True
        '
        'AllContacts
        '
        Me.AllContacts.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AllContacts.Location = New System.Drawing.Point(1081, 96)
        Me.AllContacts.Name = "AllContacts"
        Me.AllContacts.Size = New System.Drawing.Size(79, 25)
        Me.AllContacts.TabIndex = 19
        Me.AllContacts.Text = "List All"
        Me.AllContacts.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel3})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 405)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1266, 22)
        Me.StatusStrip1.TabIndex = 22
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(417, 17)
        Me.ToolStripStatusLabel1.Spring = True
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(417, 17)
        Me.ToolStripStatusLabel2.Spring = True
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(417, 17)
        Me.ToolStripStatusLabel3.Spring = True
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.Location = New System.Drawing.Point(1081, 138)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(79, 25)
        Me.Button2.TabIndex = 23
        Me.Button2.Text = "Find 1st"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'txtFindString
        '
        Me.txtFindString.Location = New System.Drawing.Point(1120, 200)
        Me.txtFindString.Name = "txtFindString"
        Me.txtFindString.Size = New System.Drawing.Size(76, 20)
        Me.txtFindString.TabIndex = 24
        '
        'Button4
        '
        Me.Button4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button4.Location = New System.Drawing.Point(1081, 169)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(79, 25)
        Me.Button4.TabIndex = 25
        Me.Button4.Text = "Find Next"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(1081, 3)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(79, 25)
        Me.Button1.TabIndex = 26
        Me.Button1.Text = "Open Mapi"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button5.Location = New System.Drawing.Point(1166, 3)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(79, 25)
        Me.Button5.TabIndex = 32
        Me.Button5.Text = "Open RDO"
        Me.Button5.UseVisualStyleBackColor = True
        Me.Button5.Visible = False
        '
        'Button6
        '
        Me.Button6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button6.Location = New System.Drawing.Point(1166, 169)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(79, 25)
        Me.Button6.TabIndex = 31
        Me.Button6.Text = "Find Next"
        Me.Button6.UseVisualStyleBackColor = True
        Me.Button6.Visible = False
        '
        'Button7
        '
        Me.Button7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button7.Location = New System.Drawing.Point(1166, 138)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(79, 25)
        Me.Button7.TabIndex = 30
        Me.Button7.Text = "Find 1st"
        Me.Button7.UseVisualStyleBackColor = True
        Me.Button7.Visible = False
        '
        'Button8
        '
        Me.Button8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button8.Location = New System.Drawing.Point(1166, 34)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(79, 25)
        Me.Button8.TabIndex = 29
        Me.Button8.Text = "First 200"
        Me.Button8.UseVisualStyleBackColor = True
        Me.Button8.Visible = False
        '
        'Button9
        '
        Me.Button9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button9.Location = New System.Drawing.Point(1166, 65)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(79, 25)
        Me.Button9.TabIndex = 28
        Me.Button9.Text = "Next 200"
        Me.Button9.UseVisualStyleBackColor = True
        Me.Button9.Visible = False
        '
        'Button10
        '
        Me.Button10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button10.Location = New System.Drawing.Point(1166, 96)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(79, 25)
        Me.Button10.TabIndex = 27
        Me.Button10.Text = "List All"
        Me.Button10.UseVisualStyleBackColor = True
        Me.Button10.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(1084, 289)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 13)
        Me.Label2.TabIndex = 33
        Me.Label2.Text = "Start Date"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(1084, 314)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 13)
        Me.Label3.TabIndex = 34
        Me.Label3.Text = "End Date"
        '
        'dStartDate
        '
        Me.dStartDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dStartDate.Location = New System.Drawing.Point(1150, 283)
        Me.dStartDate.Name = "dStartDate"
        Me.dStartDate.Size = New System.Drawing.Size(104, 20)
        Me.dStartDate.TabIndex = 35
        '
        'dEndDate
        '
        Me.dEndDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dEndDate.Location = New System.Drawing.Point(1150, 314)
        Me.dEndDate.Name = "dEndDate"
        Me.dEndDate.Size = New System.Drawing.Size(104, 20)
        Me.dEndDate.TabIndex = 36
        '
        'Button11
        '
        Me.Button11.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button11.Location = New System.Drawing.Point(1081, 252)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(173, 25)
        Me.Button11.TabIndex = 37
        Me.Button11.Text = "List By Date"
        Me.Button11.UseVisualStyleBackColor = True
        '
        'frmListOutlookCalendarDetails
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1266, 427)
        Me.Controls.Add(Me.Button11)
        Me.Controls.Add(Me.dEndDate)
        Me.Controls.Add(Me.dStartDate)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.Button9)
        Me.Controls.Add(Me.Button10)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.txtFindString)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.FirstContacts)
        Me.Controls.Add(Me.NextContacts)
        Me.Controls.Add(Me.AllContacts)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ListCalendar)
        Me.Name = "frmListOutlookCalendarDetails"
        Me.Text = "Outlook Calendar Items List"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ListCalendar As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents FirstContacts As System.Windows.Forms.Button
    Friend WithEvents NextContacts As System.Windows.Forms.Button
    Friend WithEvents AllContacts As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CopyBillinginformationToClipboardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents txtFindString As System.Windows.Forms.TextBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DeleteThisItemInOutlookToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents dStartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dEndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Button11 As System.Windows.Forms.Button
End Class
