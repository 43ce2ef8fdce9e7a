<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmListOutlookContacts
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
        Me.Button2 = New System.Windows.Forms.Button()
        Me.txtSubjectFilter = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtTotalOutlookCalendar = New System.Windows.Forms.TextBox()
        Me.AllContacts = New System.Windows.Forms.Button()
        Me.ListContacts = New System.Windows.Forms.ListView()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CopyFieldsToClipboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.NextContacts = New System.Windows.Forms.Button()
        Me.FirstContacts = New System.Windows.Forms.Button()
        Me.ComboFields = New System.Windows.Forms.ComboBox()
        Me.ListOutlookFields = New System.Windows.Forms.ListView()
        Me.ColumnHeader11 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.AddToOutlookFields = New System.Windows.Forms.Button()
        Me.txtContactRange = New System.Windows.Forms.TextBox()
        Me.txtCurrentCount = New System.Windows.Forms.TextBox()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button2.Location = New System.Drawing.Point(602, 443)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(84, 21)
        Me.Button2.TabIndex = 14
        Me.Button2.Text = "List By Filter"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'txtSubjectFilter
        '
        Me.txtSubjectFilter.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtSubjectFilter.Location = New System.Drawing.Point(478, 443)
        Me.txtSubjectFilter.Name = "txtSubjectFilter"
        Me.txtSubjectFilter.Size = New System.Drawing.Size(118, 20)
        Me.txtSubjectFilter.TabIndex = 13
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(262, 447)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 13)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Filter"
        '
        'txtTotalOutlookCalendar
        '
        Me.txtTotalOutlookCalendar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtTotalOutlookCalendar.Location = New System.Drawing.Point(4, 443)
        Me.txtTotalOutlookCalendar.Name = "txtTotalOutlookCalendar"
        Me.txtTotalOutlookCalendar.Size = New System.Drawing.Size(172, 20)
        Me.txtTotalOutlookCalendar.TabIndex = 11
        '
        'AllContacts
        '
        Me.AllContacts.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AllContacts.Location = New System.Drawing.Point(923, 74)
        Me.AllContacts.Name = "AllContacts"
        Me.AllContacts.Size = New System.Drawing.Size(99, 25)
        Me.AllContacts.TabIndex = 10
        Me.AllContacts.Text = "List All"
        Me.AllContacts.UseVisualStyleBackColor = True
        '
        'ListContacts
        '
        Me.ListContacts.AllowColumnReorder = True
        Me.ListContacts.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ListContacts.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ListContacts.FullRowSelect = True
        Me.ListContacts.Location = New System.Drawing.Point(4, 1)
        Me.ListContacts.Name = "ListContacts"
        Me.ListContacts.Size = New System.Drawing.Size(913, 436)
        Me.ListContacts.TabIndex = 9
        Me.ListContacts.UseCompatibleStateImageBehavior = False
        Me.ListContacts.View = System.Windows.Forms.View.Details
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyFieldsToClipboardToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(200, 26)
        '
        'CopyFieldsToClipboardToolStripMenuItem
        '
        Me.CopyFieldsToClipboardToolStripMenuItem.Name = "CopyFieldsToClipboardToolStripMenuItem"
        Me.CopyFieldsToClipboardToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.CopyFieldsToClipboardToolStripMenuItem.Text = "Copy fields to Clipboard"
        '
        'Button3
        '
        Me.Button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button3.Location = New System.Drawing.Point(1076, 440)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(76, 24)
        Me.Button3.TabIndex = 15
        Me.Button3.Text = "Close"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'NextContacts
        '
        Me.NextContacts.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NextContacts.Location = New System.Drawing.Point(923, 43)
        Me.NextContacts.Name = "NextContacts"
        Me.NextContacts.Size = New System.Drawing.Size(99, 25)
        Me.NextContacts.TabIndex = 17
        Me.NextContacts.Text = "Next 50"
        Me.NextContacts.UseVisualStyleBackColor = True
        '
        'FirstContacts
        '
        Me.FirstContacts.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FirstContacts.Location = New System.Drawing.Point(923, 12)
        Me.FirstContacts.Name = "FirstContacts"
        Me.FirstContacts.Size = New System.Drawing.Size(99, 25)
        Me.FirstContacts.TabIndex = 18
        Me.FirstContacts.Text = "First 50"
        Me.FirstContacts.UseVisualStyleBackColor = True
        '
        'ComboFields
        '
        Me.ComboFields.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ComboFields.FormattingEnabled = True
        Me.ComboFields.Location = New System.Drawing.Point(303, 443)
        Me.ComboFields.Name = "ComboFields"
        Me.ComboFields.Size = New System.Drawing.Size(169, 21)
        Me.ComboFields.TabIndex = 25
        '
        'ListOutlookFields
        '
        Me.ListOutlookFields.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListOutlookFields.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader11})
        Me.ListOutlookFields.Location = New System.Drawing.Point(967, 103)
        Me.ListOutlookFields.Name = "ListOutlookFields"
        Me.ListOutlookFields.Size = New System.Drawing.Size(176, 331)
        Me.ListOutlookFields.TabIndex = 26
        Me.ListOutlookFields.UseCompatibleStateImageBehavior = False
        Me.ListOutlookFields.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader11
        '
        Me.ColumnHeader11.Text = "Outlook Fields"
        Me.ColumnHeader11.Width = 168
        '
        'AddToOutlookFields
        '
        Me.AddToOutlookFields.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AddToOutlookFields.Image = My.Resources.Resources.AddToColumn
        Me.AddToOutlookFields.Location = New System.Drawing.Point(923, 105)
        Me.AddToOutlookFields.Name = "AddToOutlookFields"
        Me.AddToOutlookFields.Size = New System.Drawing.Size(38, 43)
        Me.AddToOutlookFields.TabIndex = 27
        Me.AddToOutlookFields.UseVisualStyleBackColor = True
        '
        'txtContactRange
        '
        Me.txtContactRange.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtContactRange.Location = New System.Drawing.Point(1037, 15)
        Me.txtContactRange.Name = "txtContactRange"
        Me.txtContactRange.Size = New System.Drawing.Size(60, 20)
        Me.txtContactRange.TabIndex = 29
        Me.txtContactRange.Text = "50"
        Me.txtContactRange.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCurrentCount
        '
        Me.txtCurrentCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCurrentCount.Location = New System.Drawing.Point(1037, 48)
        Me.txtCurrentCount.Name = "txtCurrentCount"
        Me.txtCurrentCount.Size = New System.Drawing.Size(60, 20)
        Me.txtCurrentCount.TabIndex = 30
        Me.txtCurrentCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'frmListOutlookContacts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1155, 471)
        Me.Controls.Add(Me.txtCurrentCount)
        Me.Controls.Add(Me.AddToOutlookFields)
        Me.Controls.Add(Me.txtContactRange)
        Me.Controls.Add(Me.ListOutlookFields)
        Me.Controls.Add(Me.ComboFields)
        Me.Controls.Add(Me.FirstContacts)
        Me.Controls.Add(Me.NextContacts)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.txtSubjectFilter)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtTotalOutlookCalendar)
        Me.Controls.Add(Me.AllContacts)
        Me.Controls.Add(Me.ListContacts)
        Me.Controls.Add(Me.Button3)
        Me.Name = "frmListOutlookContacts"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "List Outlook Contacts"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents txtSubjectFilter As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtTotalOutlookCalendar As System.Windows.Forms.TextBox
    Friend WithEvents AllContacts As System.Windows.Forms.Button
    Friend WithEvents ListContacts As System.Windows.Forms.ListView
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents NextContacts As System.Windows.Forms.Button
    Friend WithEvents FirstContacts As System.Windows.Forms.Button
    Friend WithEvents ComboFields As System.Windows.Forms.ComboBox
    Friend WithEvents ListOutlookFields As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader11 As System.Windows.Forms.ColumnHeader
    Friend WithEvents AddToOutlookFields As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CopyFieldsToClipboardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtContactRange As System.Windows.Forms.TextBox
    Friend WithEvents txtCurrentCount As System.Windows.Forms.TextBox
End Class
