<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRemoveCustomUsers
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
        Me.RemoveUsers = New System.Windows.Forms.Button()
        Me.CancelRemove = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ListUsers
        '
        Me.ListUsers.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListUsers.CheckBoxes = True
        Me.ListUsers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.ListUsers.Location = New System.Drawing.Point(3, 8)
        Me.ListUsers.Name = "ListUsers"
        Me.ListUsers.Size = New System.Drawing.Size(223, 314)
        Me.ListUsers.TabIndex = 0
        Me.ListUsers.UseCompatibleStateImageBehavior = False
        Me.ListUsers.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Custom Users"
        Me.ColumnHeader1.Width = 202
        '
        'RemoveUsers
        '
        Me.RemoveUsers.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RemoveUsers.Location = New System.Drawing.Point(4, 327)
        Me.RemoveUsers.Name = "RemoveUsers"
        Me.RemoveUsers.Size = New System.Drawing.Size(95, 36)
        Me.RemoveUsers.TabIndex = 1
        Me.RemoveUsers.Text = "Remove"
        Me.RemoveUsers.UseVisualStyleBackColor = True
        '
        'CancelRemove
        '
        Me.CancelRemove.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CancelRemove.Location = New System.Drawing.Point(131, 327)
        Me.CancelRemove.Name = "CancelRemove"
        Me.CancelRemove.Size = New System.Drawing.Size(95, 36)
        Me.CancelRemove.TabIndex = 2
        Me.CancelRemove.Text = "Close"
        Me.CancelRemove.UseVisualStyleBackColor = True
        '
        'frmRemoveCustomUsers
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(230, 370)
        Me.ControlBox = False
        Me.Controls.Add(Me.CancelRemove)
        Me.Controls.Add(Me.RemoveUsers)
        Me.Controls.Add(Me.ListUsers)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Name = "frmRemoveCustomUsers"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Remove Custom Users"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ListUsers As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents RemoveUsers As System.Windows.Forms.Button
    Friend WithEvents CancelRemove As System.Windows.Forms.Button
End Class
