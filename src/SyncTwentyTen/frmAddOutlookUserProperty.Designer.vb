Partial Class frmAddOutlookUserProperty
#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents CancelUserField As System.Windows.Forms.Button
	Public WithEvents CreateUserfield As System.Windows.Forms.Button
	Public WithEvents ComboUserFieldType As System.Windows.Forms.ComboBox
	Public WithEvents txtOutlookUserField As System.Windows.Forms.TextBox
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.CancelUserField = New System.Windows.Forms.Button
		Me.CreateUserfield = New System.Windows.Forms.Button
		Me.ComboUserFieldType = New System.Windows.Forms.ComboBox
		Me.txtOutlookUserField = New System.Windows.Forms.TextBox
		Me.Label3 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.SuspendLayout()
		'
		'CancelUserField
		'
		Me.CancelUserField.BackColor = System.Drawing.SystemColors.Control
		Me.CancelUserField.Cursor = System.Windows.Forms.Cursors.Default
		Me.CancelUserField.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CancelUserField.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CancelUserField.Location = New System.Drawing.Point(173, 90)
		Me.CancelUserField.Name = "CancelUserField"
		Me.CancelUserField.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CancelUserField.Size = New System.Drawing.Size(59, 23)
		Me.CancelUserField.TabIndex = 6
		Me.CancelUserField.Text = "Close"
		Me.CancelUserField.UseVisualStyleBackColor = False
		'
		'CreateUserfield
		'
		Me.CreateUserfield.BackColor = System.Drawing.SystemColors.Control
		Me.CreateUserfield.Cursor = System.Windows.Forms.Cursors.Default
		Me.CreateUserfield.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CreateUserfield.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CreateUserfield.Location = New System.Drawing.Point(238, 90)
		Me.CreateUserfield.Name = "CreateUserfield"
		Me.CreateUserfield.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CreateUserfield.Size = New System.Drawing.Size(59, 23)
		Me.CreateUserfield.TabIndex = 5
		Me.CreateUserfield.Text = "Create"
		Me.CreateUserfield.UseVisualStyleBackColor = False
		'
		'ComboUserFieldType
		'
		Me.ComboUserFieldType.BackColor = System.Drawing.SystemColors.Window
		Me.ComboUserFieldType.Cursor = System.Windows.Forms.Cursors.Default
		Me.ComboUserFieldType.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ComboUserFieldType.ForeColor = System.Drawing.SystemColors.WindowText
		Me.ComboUserFieldType.Items.AddRange(New Object() {"String", "Date/Time", "Number"})
		Me.ComboUserFieldType.Location = New System.Drawing.Point(118, 60)
		Me.ComboUserFieldType.Name = "ComboUserFieldType"
		Me.ComboUserFieldType.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ComboUserFieldType.Size = New System.Drawing.Size(177, 22)
		Me.ComboUserFieldType.TabIndex = 3
		Me.ComboUserFieldType.Text = "String"
		'
		'txtOutlookUserField
		'
		Me.txtOutlookUserField.AcceptsReturn = True
		Me.txtOutlookUserField.BackColor = System.Drawing.SystemColors.Window
		Me.txtOutlookUserField.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtOutlookUserField.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtOutlookUserField.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtOutlookUserField.Location = New System.Drawing.Point(118, 38)
		Me.txtOutlookUserField.MaxLength = 0
		Me.txtOutlookUserField.Name = "txtOutlookUserField"
		Me.txtOutlookUserField.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtOutlookUserField.Size = New System.Drawing.Size(179, 20)
		Me.txtOutlookUserField.TabIndex = 1
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.Font = New System.Drawing.Font("Arial", 13.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(40, 6)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(214, 29)
		Me.Label3.TabIndex = 4
		Me.Label3.Text = "Enter Outlook User Field"
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(10, 66)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(97, 17)
		Me.Label2.TabIndex = 2
		Me.Label2.Text = "Type"
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(8, 40)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(97, 17)
		Me.Label1.TabIndex = 0
		Me.Label1.Text = "Outlook User Field"
		'
		'frmAddOutlookUserProperty
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(304, 121)
		Me.Controls.Add(Me.CancelUserField)
		Me.Controls.Add(Me.CreateUserfield)
		Me.Controls.Add(Me.ComboUserFieldType)
		Me.Controls.Add(Me.txtOutlookUserField)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Label1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmAddOutlookUserProperty"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Add Outlook User Property"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
