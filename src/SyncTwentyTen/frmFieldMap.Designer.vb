<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFieldMap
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
        Me.ListFieldItems = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SaveAsCSV = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ListFieldItems
        '
        Me.ListFieldItems.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListFieldItems.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader4, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.ListFieldItems.Location = New System.Drawing.Point(3, 3)
        Me.ListFieldItems.Name = "ListFieldItems"
        Me.ListFieldItems.Size = New System.Drawing.Size(657, 418)
        Me.ListFieldItems.TabIndex = 0
        Me.ListFieldItems.UseCompatibleStateImageBehavior = False
        Me.ListFieldItems.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Act! Field Name"
        Me.ColumnHeader1.Width = 113
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Act! Field ID"
        Me.ColumnHeader4.Width = 206
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Exchange/Outlook Field Name"
        Me.ColumnHeader2.Width = 181
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Outlook User Defined?"
        Me.ColumnHeader3.Width = 128
        '
        'SaveAsCSV
        '
        Me.SaveAsCSV.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SaveAsCSV.Location = New System.Drawing.Point(521, 427)
        Me.SaveAsCSV.Name = "SaveAsCSV"
        Me.SaveAsCSV.Size = New System.Drawing.Size(139, 27)
        Me.SaveAsCSV.TabIndex = 1
        Me.SaveAsCSV.Text = "Save as CSV File"
        Me.SaveAsCSV.UseVisualStyleBackColor = True
        '
        'frmFieldMap
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(668, 459)
        Me.Controls.Add(Me.SaveAsCSV)
        Me.Controls.Add(Me.ListFieldItems)
        Me.Name = "frmFieldMap"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Field Map"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ListFieldItems As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents SaveAsCSV As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
End Class
