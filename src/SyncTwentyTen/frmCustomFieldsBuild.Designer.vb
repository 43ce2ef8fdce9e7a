<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCustomFieldsBuild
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
        Me.ListActFields = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.txtCustomFieldBuild = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.btnInsertCRLF = New System.Windows.Forms.Button()
        Me.txtBuildPreview = New System.Windows.Forms.TextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.ListTestContact = New System.Windows.Forms.ListView()
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.txtTotalContacts = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ListActFields
        '
        Me.ListActFields.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.ListActFields.Location = New System.Drawing.Point(664, 3)
        Me.ListActFields.Name = "ListActFields"
        Me.ListActFields.Size = New System.Drawing.Size(205, 388)
        Me.ListActFields.TabIndex = 0
        Me.ListActFields.UseCompatibleStateImageBehavior = False
        Me.ListActFields.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Act! Fields"
        Me.ColumnHeader1.Width = 192
        '
        'txtCustomFieldBuild
        '
        Me.txtCustomFieldBuild.Location = New System.Drawing.Point(309, 23)
        Me.txtCustomFieldBuild.Multiline = True
        Me.txtCustomFieldBuild.Name = "txtCustomFieldBuild"
        Me.txtCustomFieldBuild.Size = New System.Drawing.Size(289, 371)
        Me.txtCustomFieldBuild.TabIndex = 1
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(601, 3)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(54, 41)
        Me.Button3.TabIndex = 70
        Me.Button3.Text = "< Field"
        '
        'btnInsertCRLF
        '
        Me.btnInsertCRLF.Location = New System.Drawing.Point(601, 50)
        Me.btnInsertCRLF.Name = "btnInsertCRLF"
        Me.btnInsertCRLF.Size = New System.Drawing.Size(54, 41)
        Me.btnInsertCRLF.TabIndex = 71
        Me.btnInsertCRLF.Text = "< CRLF"
        '
        'txtBuildPreview
        '
        Me.txtBuildPreview.Location = New System.Drawing.Point(309, 418)
        Me.txtBuildPreview.Multiline = True
        Me.txtBuildPreview.Name = "txtBuildPreview"
        Me.txtBuildPreview.Size = New System.Drawing.Size(560, 173)
        Me.txtBuildPreview.TabIndex = 75
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(505, 594)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(179, 29)
        Me.Button2.TabIndex = 78
        Me.Button2.Text = "Close"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(690, 594)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(179, 29)
        Me.Button4.TabIndex = 79
        Me.Button4.Text = "Save and Close"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'ListTestContact
        '
        Me.ListTestContact.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.ListTestContact.FullRowSelect = True
        Me.ListTestContact.Location = New System.Drawing.Point(0, 3)
        Me.ListTestContact.MultiSelect = False
        Me.ListTestContact.Name = "ListTestContact"
        Me.ListTestContact.Size = New System.Drawing.Size(303, 588)
        Me.ListTestContact.TabIndex = 80
        Me.ListTestContact.UseCompatibleStateImageBehavior = False
        Me.ListTestContact.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "First name"
        Me.ColumnHeader2.Width = 98
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Last Name"
        Me.ColumnHeader3.Width = 86
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Company"
        Me.ColumnHeader4.Width = 103
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(309, 402)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(45, 13)
        Me.Label1.TabIndex = 81
        Me.Label1.Text = "Preview"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(601, 393)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(105, 22)
        Me.Button1.TabIndex = 82
        Me.Button1.Text = "Refresh Preview"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(188, 597)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(115, 26)
        Me.Button5.TabIndex = 83
        Me.Button5.Text = "List All Contacts"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'txtTotalContacts
        '
        Me.txtTotalContacts.Location = New System.Drawing.Point(86, 601)
        Me.txtTotalContacts.Name = "txtTotalContacts"
        Me.txtTotalContacts.Size = New System.Drawing.Size(73, 20)
        Me.txtTotalContacts.TabIndex = 84
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(4, 604)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(76, 13)
        Me.Label2.TabIndex = 85
        Me.Label2.Text = "Total Contacts"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(312, 4)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 13)
        Me.Label3.TabIndex = 86
        Me.Label3.Text = "Build String"
        '
        'frmCustomFieldsBuild
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(876, 626)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtTotalContacts)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ListTestContact)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.txtBuildPreview)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.btnInsertCRLF)
        Me.Controls.Add(Me.txtCustomFieldBuild)
        Me.Controls.Add(Me.ListActFields)
        Me.Name = "frmCustomFieldsBuild"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Custom Fields Build"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ListActFields As System.Windows.Forms.ListView
    Friend WithEvents txtCustomFieldBuild As System.Windows.Forms.TextBox
    Friend WithEvents Button3 As Button
    Friend WithEvents btnInsertCRLF As Button
    Friend WithEvents txtBuildPreview As System.Windows.Forms.TextBox
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Button2 As Button
    Friend WithEvents Button4 As Button
    Friend WithEvents ListTestContact As ListView
    Friend WithEvents ColumnHeader2 As ColumnHeader
    Friend WithEvents ColumnHeader3 As ColumnHeader
    Friend WithEvents ColumnHeader4 As ColumnHeader
    Friend WithEvents Label1 As Label
    Friend WithEvents Button1 As Button
    Friend WithEvents Button5 As Button
    Friend WithEvents txtTotalContacts As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
End Class
