<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPreviewSync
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
        Me.CancelDelete = New System.Windows.Forms.Button()
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.DeleteItems = New System.Windows.Forms.Button()
        Me.ListItemsToBeDeleted = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.txtListCount = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'CancelDelete
        '
        Me.CancelDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CancelDelete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelDelete.Location = New System.Drawing.Point(408, 421)
        Me.CancelDelete.Name = "CancelDelete"
        Me.CancelDelete.Size = New System.Drawing.Size(232, 36)
        Me.CancelDelete.TabIndex = 6
        Me.CancelDelete.Text = "Do Not Synchronize and Continue"
        Me.CancelDelete.UseVisualStyleBackColor = True
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "ACT! Modification Date"
        Me.ColumnHeader6.Width = 126
        '
        'DeleteItems
        '
        Me.DeleteItems.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DeleteItems.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DeleteItems.Location = New System.Drawing.Point(640, 421)
        Me.DeleteItems.Name = "DeleteItems"
        Me.DeleteItems.Size = New System.Drawing.Size(84, 36)
        Me.DeleteItems.TabIndex = 5
        Me.DeleteItems.Text = "Synchronize"
        Me.DeleteItems.UseVisualStyleBackColor = True
        '
        'ListItemsToBeDeleted
        '
        Me.ListItemsToBeDeleted.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListItemsToBeDeleted.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader4, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader5, Me.ColumnHeader6})
        Me.ListItemsToBeDeleted.FullRowSelect = True
        Me.ListItemsToBeDeleted.Location = New System.Drawing.Point(0, 0)
        Me.ListItemsToBeDeleted.Name = "ListItemsToBeDeleted"
        Me.ListItemsToBeDeleted.Size = New System.Drawing.Size(724, 418)
        Me.ListItemsToBeDeleted.TabIndex = 4
        Me.ListItemsToBeDeleted.UseCompatibleStateImageBehavior = False
        Me.ListItemsToBeDeleted.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Item Type "
        Me.ColumnHeader1.Width = 136
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Action"
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Name/Regarding"
        Me.ColumnHeader2.Width = 108
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Reason"
        Me.ColumnHeader3.Width = 391
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Outlook Modification Date"
        Me.ColumnHeader5.Width = 141
        '
        'txtListCount
        '
        Me.txtListCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtListCount.Location = New System.Drawing.Point(12, 424)
        Me.txtListCount.Name = "txtListCount"
        Me.txtListCount.Size = New System.Drawing.Size(202, 20)
        Me.txtListCount.TabIndex = 7
        '
        'frmPreviewSync
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(728, 458)
        Me.Controls.Add(Me.CancelDelete)
        Me.Controls.Add(Me.DeleteItems)
        Me.Controls.Add(Me.ListItemsToBeDeleted)
        Me.Controls.Add(Me.txtListCount)
        Me.Name = "frmPreviewSync"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmPreviewSync"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CancelDelete As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents DeleteItems As System.Windows.Forms.Button
    Friend WithEvents ListItemsToBeDeleted As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents txtListCount As System.Windows.Forms.TextBox

End Class
