Partial Class frmSelectContacts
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
    Public WithEvents CancelConvert As System.Windows.Forms.Button
    Public WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ListContacts As System.Windows.Forms.ListView
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
	Friend WithEvents StatusBarPanel1 As System.Windows.Forms.StatusBarPanel
	Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
	Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
	Friend WithEvents StatusBarPanel2 As System.Windows.Forms.StatusBarPanel
	Friend WithEvents ListUsers As System.Windows.Forms.ListView
	Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ComboConversionType As System.Windows.Forms.ComboBox
    Friend WithEvents txtSelectionCriteria As System.Windows.Forms.TextBox
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents txtUserSelectedID As TextBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelectContacts))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ComboConversionType = New System.Windows.Forms.ComboBox()
        Me.CancelConvert = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ListContacts = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.StatusBar1 = New System.Windows.Forms.StatusBar()
        Me.StatusBarPanel1 = New System.Windows.Forms.StatusBarPanel()
        Me.StatusBarPanel2 = New System.Windows.Forms.StatusBarPanel()
        Me.txtUserSelectedID = New System.Windows.Forms.TextBox()
        Me.ListUsers = New System.Windows.Forms.ListView()
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtSelectionCriteria = New System.Windows.Forms.TextBox()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ComboConversionType
        '
        Me.ComboConversionType.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ComboConversionType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
        Me.ComboConversionType.Items.AddRange(New Object() {"Process All Contacts", "Process Only Contacts With Calendar", "Process Group", "Process Only Private Contacts", "Process Only Meetings/Todos/Calls", "Process Contacts From A File", "Process Contacts from a Lookup", "Do Not Process Contacts"})
        Me.ComboConversionType.Location = New System.Drawing.Point(4, 298)
        Me.ComboConversionType.Name = "ComboConversionType"
        Me.ComboConversionType.Size = New System.Drawing.Size(176, 22)
        Me.ComboConversionType.TabIndex = 197
        Me.ToolTip1.SetToolTip(Me.ComboConversionType, "Select contact filtering options")
        '
        'CancelConvert
        '
        Me.CancelConvert.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CancelConvert.BackColor = System.Drawing.SystemColors.Control
        Me.CancelConvert.Cursor = System.Windows.Forms.Cursors.Default
        Me.CancelConvert.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelConvert.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CancelConvert.Location = New System.Drawing.Point(523, 448)
        Me.CancelConvert.Name = "CancelConvert"
        Me.CancelConvert.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CancelConvert.Size = New System.Drawing.Size(69, 23)
        Me.CancelConvert.TabIndex = 2
        Me.CancelConvert.Text = "Close"
        Me.CancelConvert.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(60, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(451, 33)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Contact Filter Selection"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ListContacts
        '
        Me.ListContacts.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListContacts.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader5})
        Me.ListContacts.FullRowSelect = True
        Me.ListContacts.Location = New System.Drawing.Point(198, 58)
        Me.ListContacts.Name = "ListContacts"
        Me.ListContacts.Size = New System.Drawing.Size(392, 384)
        Me.ListContacts.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.ListContacts.TabIndex = 5
        Me.ListContacts.UseCompatibleStateImageBehavior = False
        Me.ListContacts.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "First Name"
        Me.ColumnHeader1.Width = 115
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Last Name"
        Me.ColumnHeader2.Width = 105
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Company"
        Me.ColumnHeader5.Width = 156
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 477)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanel1, Me.StatusBarPanel2})
        Me.StatusBar1.ShowPanels = True
        Me.StatusBar1.Size = New System.Drawing.Size(595, 22)
        Me.StatusBar1.SizingGrip = False
        Me.StatusBar1.TabIndex = 7
        Me.StatusBar1.Text = "StatusBar1"
        '
        'StatusBarPanel1
        '
        Me.StatusBarPanel1.Name = "StatusBarPanel1"
        Me.StatusBarPanel1.Width = 400
        '
        'StatusBarPanel2
        '
        Me.StatusBarPanel2.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.StatusBarPanel2.Name = "StatusBarPanel2"
        Me.StatusBarPanel2.Width = 195
        '
        'txtUserSelectedID
        '
        Me.txtUserSelectedID.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUserSelectedID.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUserSelectedID.Location = New System.Drawing.Point(285, 449)
        Me.txtUserSelectedID.Name = "txtUserSelectedID"
        Me.txtUserSelectedID.Size = New System.Drawing.Size(160, 22)
        Me.txtUserSelectedID.TabIndex = 9
        Me.txtUserSelectedID.Visible = False
        '
        'ListUsers
        '
        Me.ListUsers.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ListUsers.CheckBoxes = True
        Me.ListUsers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader7})
        Me.ListUsers.FullRowSelect = True
        Me.ListUsers.Location = New System.Drawing.Point(4, 56)
        Me.ListUsers.MultiSelect = False
        Me.ListUsers.Name = "ListUsers"
        Me.ListUsers.Size = New System.Drawing.Size(188, 204)
        Me.ListUsers.TabIndex = 11
        Me.ListUsers.UseCompatibleStateImageBehavior = False
        Me.ListUsers.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Act! Username"
        Me.ColumnHeader7.Width = 160
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(4, 274)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(128, 20)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Contact Filter"
        '
        'txtSelectionCriteria
        '
        Me.txtSelectionCriteria.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtSelectionCriteria.Location = New System.Drawing.Point(4, 322)
        Me.txtSelectionCriteria.Multiline = True
        Me.txtSelectionCriteria.Name = "txtSelectionCriteria"
        Me.txtSelectionCriteria.Size = New System.Drawing.Size(176, 120)
        Me.txtSelectionCriteria.TabIndex = 198
        '
        'frmSelectContacts
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(595, 499)
        Me.Controls.Add(Me.txtSelectionCriteria)
        Me.Controls.Add(Me.ComboConversionType)
        Me.Controls.Add(Me.txtUserSelectedID)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ListUsers)
        Me.Controls.Add(Me.ListContacts)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.CancelConvert)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSelectContacts"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Select Contacts to Convert"
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
