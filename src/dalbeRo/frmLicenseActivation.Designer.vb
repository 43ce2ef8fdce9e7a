<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmLicenseActivation
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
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
    Public WithEvents txtUserEmailAddress As System.Windows.Forms.TextBox
    Public WithEvents txtUserCompany As System.Windows.Forms.TextBox
    Public WithEvents txtUserName As System.Windows.Forms.TextBox
    Public WithEvents Timer1 As System.Windows.Forms.Timer
    Public WithEvents CancelRegistration As System.Windows.Forms.Button
    Public WithEvents RegisterKey As System.Windows.Forms.Button
    Public WithEvents txtLicenseNumber As System.Windows.Forms.TextBox
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents lblBanner As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLicenseActivation))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtUserEmailAddress = New System.Windows.Forms.TextBox()
        Me.txtUserCompany = New System.Windows.Forms.TextBox()
        Me.txtUserName = New System.Windows.Forms.TextBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.CancelRegistration = New System.Windows.Forms.Button()
        Me.RegisterKey = New System.Windows.Forms.Button()
        Me.txtLicenseNumber = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblBanner = New System.Windows.Forms.Label()
        Me.txtStatusBar = New System.Windows.Forms.TextBox()
        Me.txtCPUID = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'txtUserEmailAddress
        '
        Me.txtUserEmailAddress.AcceptsReturn = True
        Me.txtUserEmailAddress.BackColor = System.Drawing.SystemColors.Window
        Me.txtUserEmailAddress.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUserEmailAddress.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUserEmailAddress.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUserEmailAddress.Location = New System.Drawing.Point(96, 95)
        Me.txtUserEmailAddress.MaxLength = 0
        Me.txtUserEmailAddress.Name = "txtUserEmailAddress"
        Me.txtUserEmailAddress.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUserEmailAddress.Size = New System.Drawing.Size(211, 20)
        Me.txtUserEmailAddress.TabIndex = 9
        '
        'txtUserCompany
        '
        Me.txtUserCompany.AcceptsReturn = True
        Me.txtUserCompany.BackColor = System.Drawing.SystemColors.Window
        Me.txtUserCompany.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUserCompany.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUserCompany.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUserCompany.Location = New System.Drawing.Point(96, 76)
        Me.txtUserCompany.MaxLength = 0
        Me.txtUserCompany.Name = "txtUserCompany"
        Me.txtUserCompany.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUserCompany.Size = New System.Drawing.Size(211, 20)
        Me.txtUserCompany.TabIndex = 7
        '
        'txtUserName
        '
        Me.txtUserName.AcceptsReturn = True
        Me.txtUserName.BackColor = System.Drawing.SystemColors.Window
        Me.txtUserName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUserName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUserName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUserName.Location = New System.Drawing.Point(96, 56)
        Me.txtUserName.MaxLength = 0
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUserName.Size = New System.Drawing.Size(211, 20)
        Me.txtUserName.TabIndex = 5
        '
        'Timer1
        '
        Me.Timer1.Interval = 1
        '
        'CancelRegistration
        '
        Me.CancelRegistration.BackColor = System.Drawing.SystemColors.Control
        Me.CancelRegistration.Cursor = System.Windows.Forms.Cursors.Default
        Me.CancelRegistration.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelRegistration.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CancelRegistration.Location = New System.Drawing.Point(140, 161)
        Me.CancelRegistration.Name = "CancelRegistration"
        Me.CancelRegistration.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CancelRegistration.Size = New System.Drawing.Size(83, 21)
        Me.CancelRegistration.TabIndex = 3
        Me.CancelRegistration.Text = "Close"
        Me.CancelRegistration.UseVisualStyleBackColor = False
        '
        'RegisterKey
        '
        Me.RegisterKey.BackColor = System.Drawing.SystemColors.Control
        Me.RegisterKey.Cursor = System.Windows.Forms.Cursors.Default
        Me.RegisterKey.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RegisterKey.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RegisterKey.Location = New System.Drawing.Point(224, 161)
        Me.RegisterKey.Name = "RegisterKey"
        Me.RegisterKey.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RegisterKey.Size = New System.Drawing.Size(83, 21)
        Me.RegisterKey.TabIndex = 2
        Me.RegisterKey.Text = "Register"
        Me.RegisterKey.UseVisualStyleBackColor = False
        '
        'txtLicenseNumber
        '
        Me.txtLicenseNumber.AcceptsReturn = True
        Me.txtLicenseNumber.BackColor = System.Drawing.SystemColors.Window
        Me.txtLicenseNumber.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLicenseNumber.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLicenseNumber.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLicenseNumber.Location = New System.Drawing.Point(96, 114)
        Me.txtLicenseNumber.MaxLength = 0
        Me.txtLicenseNumber.Name = "txtLicenseNumber"
        Me.txtLicenseNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLicenseNumber.Size = New System.Drawing.Size(211, 20)
        Me.txtLicenseNumber.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(10, 116)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(81, 15)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "License"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(10, 97)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(81, 15)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Email Address"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(10, 78)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(63, 15)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Company"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(10, 58)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(63, 15)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Name"
        '
        'lblBanner
        '
        Me.lblBanner.BackColor = System.Drawing.SystemColors.Control
        Me.lblBanner.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBanner.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBanner.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBanner.Location = New System.Drawing.Point(6, 8)
        Me.lblBanner.Name = "lblBanner"
        Me.lblBanner.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBanner.Size = New System.Drawing.Size(303, 31)
        Me.lblBanner.TabIndex = 0
        Me.lblBanner.Text = "Enter License Key"
        Me.lblBanner.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtStatusBar
        '
        Me.txtStatusBar.BackColor = System.Drawing.SystemColors.MenuBar
        Me.txtStatusBar.Location = New System.Drawing.Point(1, 188)
        Me.txtStatusBar.Name = "txtStatusBar"
        Me.txtStatusBar.Size = New System.Drawing.Size(311, 20)
        Me.txtStatusBar.TabIndex = 12
        '
        'txtCPUID
        '
        Me.txtCPUID.AcceptsReturn = True
        Me.txtCPUID.BackColor = System.Drawing.SystemColors.Window
        Me.txtCPUID.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCPUID.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCPUID.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCPUID.Location = New System.Drawing.Point(96, 136)
        Me.txtCPUID.MaxLength = 0
        Me.txtCPUID.Name = "txtCPUID"
        Me.txtCPUID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCPUID.Size = New System.Drawing.Size(211, 20)
        Me.txtCPUID.TabIndex = 13
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(10, 138)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(81, 15)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "ID"
        '
        'frmLicenseActivation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(312, 208)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtCPUID)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtStatusBar)
        Me.Controls.Add(Me.txtUserEmailAddress)
        Me.Controls.Add(Me.txtUserCompany)
        Me.Controls.Add(Me.txtUserName)
        Me.Controls.Add(Me.CancelRegistration)
        Me.Controls.Add(Me.RegisterKey)
        Me.Controls.Add(Me.txtLicenseNumber)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblBanner)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLicenseActivation"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "License Activation"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtStatusBar As System.Windows.Forms.TextBox
    Public WithEvents txtCPUID As System.Windows.Forms.TextBox
    Public WithEvents Label5 As System.Windows.Forms.Label
End Class
