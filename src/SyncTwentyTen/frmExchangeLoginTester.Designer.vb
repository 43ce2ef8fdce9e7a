<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExchangeLoginTester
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExchangeLoginTester))
        Me.Button9 = New System.Windows.Forms.Button()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.txtServerCredentialPassword = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtExchangeUsername = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtServerName = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtCred2Password = New System.Windows.Forms.TextBox()
        Me.txtCred2Username = New System.Windows.Forms.TextBox()
        Me.txtCred2Server = New System.Windows.Forms.TextBox()
        Me.chkCredential2 = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtCred1Password = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtCred1Username = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtCred1Server = New System.Windows.Forms.TextBox()
        Me.chkCredential1 = New System.Windows.Forms.CheckBox()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.ComboRDOToUse = New System.Windows.Forms.ComboBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtServerCredentialUsername = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.chkIncludeServerCredential = New System.Windows.Forms.CheckBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtExchangeHostedPassword = New System.Windows.Forms.TextBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.txtCalendarStoreName = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.txtCalendar_Folder = New System.Windows.Forms.TextBox()
        Me.lblAppointmentFolder = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.ComboRecurTestType = New System.Windows.Forms.ComboBox()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.txtRecurExceptionSubject = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.dRecurDate = New System.Windows.Forms.DateTimePicker()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtTotalOutlookContacts = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtTotalActContacts = New System.Windows.Forms.TextBox()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.ListContacts = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.StatusStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(851, 556)
        Me.Button9.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(579, 55)
        Me.Button9.TabIndex = 55
        Me.Button9.Text = "Pickfolder"
        Me.Button9.UseVisualStyleBackColor = True
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.Location = New System.Drawing.Point(3, 513)
        Me.lblPassword.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(139, 32)
        Me.lblPassword.TabIndex = 54
        Me.lblPassword.Text = "Password"
        '
        'txtServerCredentialPassword
        '
        Me.txtServerCredentialPassword.Location = New System.Drawing.Point(203, 506)
        Me.txtServerCredentialPassword.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.txtServerCredentialPassword.Name = "txtServerCredentialPassword"
        Me.txtServerCredentialPassword.Size = New System.Drawing.Size(431, 38)
        Me.txtServerCredentialPassword.TabIndex = 53
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(27, 165)
        Me.Label8.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(342, 32)
        Me.Label8.TabIndex = 52
        Me.Label8.Text = "Username/SMPT Address"
        '
        'txtExchangeUsername
        '
        Me.txtExchangeUsername.Location = New System.Drawing.Point(392, 157)
        Me.txtExchangeUsername.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.txtExchangeUsername.Name = "txtExchangeUsername"
        Me.txtExchangeUsername.Size = New System.Drawing.Size(265, 38)
        Me.txtExchangeUsername.TabIndex = 51
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(27, 103)
        Me.Label9.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(236, 32)
        Me.Label9.TabIndex = 50
        Me.Label9.Text = "Server/Username"
        '
        'txtServerName
        '
        Me.txtServerName.Location = New System.Drawing.Point(285, 95)
        Me.txtServerName.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.txtServerName.Name = "txtServerName"
        Me.txtServerName.Size = New System.Drawing.Size(372, 38)
        Me.txtServerName.TabIndex = 49
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(725, 501)
        Me.Label4.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(139, 32)
        Me.Label4.TabIndex = 48
        Me.Label4.Text = "Password"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(725, 439)
        Me.Label6.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(145, 32)
        Me.Label6.TabIndex = 47
        Me.Label6.Text = "Username"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(725, 377)
        Me.Label7.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(98, 32)
        Me.Label7.TabIndex = 46
        Me.Label7.Text = "Server"
        '
        'txtCred2Password
        '
        Me.txtCred2Password.Location = New System.Drawing.Point(925, 494)
        Me.txtCred2Password.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.txtCred2Password.Name = "txtCred2Password"
        Me.txtCred2Password.Size = New System.Drawing.Size(497, 38)
        Me.txtCred2Password.TabIndex = 45
        '
        'txtCred2Username
        '
        Me.txtCred2Username.Location = New System.Drawing.Point(925, 432)
        Me.txtCred2Username.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.txtCred2Username.Name = "txtCred2Username"
        Me.txtCred2Username.Size = New System.Drawing.Size(497, 38)
        Me.txtCred2Username.TabIndex = 44
        '
        'txtCred2Server
        '
        Me.txtCred2Server.Location = New System.Drawing.Point(925, 370)
        Me.txtCred2Server.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.txtCred2Server.Name = "txtCred2Server"
        Me.txtCred2Server.Size = New System.Drawing.Size(497, 38)
        Me.txtCred2Server.TabIndex = 43
        '
        'chkCredential2
        '
        Me.chkCredential2.AutoSize = True
        Me.chkCredential2.Location = New System.Drawing.Point(659, 327)
        Me.chkCredential2.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.chkCredential2.Name = "chkCredential2"
        Me.chkCredential2.Size = New System.Drawing.Size(273, 36)
        Me.chkCredential2.TabIndex = 42
        Me.chkCredential2.Text = "User Credential 1"
        Me.chkCredential2.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(747, 219)
        Me.Label3.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(139, 32)
        Me.Label3.TabIndex = 41
        Me.Label3.Text = "Password"
        '
        'txtCred1Password
        '
        Me.txtCred1Password.Location = New System.Drawing.Point(947, 212)
        Me.txtCred1Password.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.txtCred1Password.Name = "txtCred1Password"
        Me.txtCred1Password.Size = New System.Drawing.Size(497, 38)
        Me.txtCred1Password.TabIndex = 40
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(747, 157)
        Me.Label2.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(145, 32)
        Me.Label2.TabIndex = 39
        Me.Label2.Text = "Username"
        '
        'txtCred1Username
        '
        Me.txtCred1Username.Location = New System.Drawing.Point(947, 150)
        Me.txtCred1Username.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.txtCred1Username.Name = "txtCred1Username"
        Me.txtCred1Username.Size = New System.Drawing.Size(497, 38)
        Me.txtCred1Username.TabIndex = 38
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(747, 95)
        Me.Label1.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(98, 32)
        Me.Label1.TabIndex = 37
        Me.Label1.Text = "Server"
        '
        'txtCred1Server
        '
        Me.txtCred1Server.Location = New System.Drawing.Point(947, 88)
        Me.txtCred1Server.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.txtCred1Server.Name = "txtCred1Server"
        Me.txtCred1Server.Size = New System.Drawing.Size(497, 38)
        Me.txtCred1Server.TabIndex = 36
        '
        'chkCredential1
        '
        Me.chkCredential1.AutoSize = True
        Me.chkCredential1.Location = New System.Drawing.Point(680, 45)
        Me.chkCredential1.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.chkCredential1.Name = "chkCredential1"
        Me.chkCredential1.Size = New System.Drawing.Size(273, 36)
        Me.chkCredential1.TabIndex = 35
        Me.chkCredential1.Text = "User Credential 1"
        Me.chkCredential1.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(11, 556)
        Me.Button7.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(579, 93)
        Me.Button7.TabIndex = 34
        Me.Button7.Text = "LogonExchangeMailbox"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'ComboRDOToUse
        '
        Me.ComboRDOToUse.FormattingEnabled = True
        Me.ComboRDOToUse.Items.AddRange(New Object() {"RDO Debug", "RDO Current"})
        Me.ComboRDOToUse.Location = New System.Drawing.Point(29, 26)
        Me.ComboRDOToUse.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.ComboRDOToUse.Name = "ComboRDOToUse"
        Me.ComboRDOToUse.Size = New System.Drawing.Size(572, 39)
        Me.ComboRDOToUse.TabIndex = 33
        Me.ComboRDOToUse.Text = "RDO Current"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(16, 894)
        Me.Button1.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(576, 93)
        Me.Button1.TabIndex = 56
        Me.Button1.Text = "Clear RDO Session"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 451)
        Me.Label5.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(145, 32)
        Me.Label5.TabIndex = 60
        Me.Label5.Text = "Username"
        '
        'txtServerCredentialUsername
        '
        Me.txtServerCredentialUsername.Location = New System.Drawing.Point(203, 444)
        Me.txtServerCredentialUsername.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.txtServerCredentialUsername.Name = "txtServerCredentialUsername"
        Me.txtServerCredentialUsername.Size = New System.Drawing.Size(431, 38)
        Me.txtServerCredentialUsername.TabIndex = 59
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(5, 329)
        Me.Label11.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(453, 32)
        Me.Label11.TabIndex = 61
        Me.Label11.Text = "Server Credential                         "
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(821, 823)
        Me.Button2.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(576, 93)
        Me.Button2.TabIndex = 62
        Me.Button2.Text = "Close"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'chkIncludeServerCredential
        '
        Me.chkIncludeServerCredential.AutoSize = True
        Me.chkIncludeServerCredential.Location = New System.Drawing.Point(13, 396)
        Me.chkIncludeServerCredential.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.chkIncludeServerCredential.Name = "chkIncludeServerCredential"
        Me.chkIncludeServerCredential.Size = New System.Drawing.Size(373, 36)
        Me.chkIncludeServerCredential.TabIndex = 63
        Me.chkIncludeServerCredential.Text = "Include Server Credential"
        Me.chkIncludeServerCredential.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(40, 40)
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 1287)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Padding = New System.Windows.Forms.Padding(3, 0, 37, 0)
        Me.StatusStrip1.Size = New System.Drawing.Size(1819, 22)
        Me.StatusStrip1.TabIndex = 64
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(1779, 17)
        Me.ToolStripStatusLabel1.Spring = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(16, 663)
        Me.Button3.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(579, 93)
        Me.Button3.TabIndex = 65
        Me.Button3.Text = "Logon Hosted Exchange Mailbox"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(24, 227)
        Me.Label10.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(139, 32)
        Me.Label10.TabIndex = 67
        Me.Label10.Text = "Password"
        '
        'txtExchangeHostedPassword
        '
        Me.txtExchangeHostedPassword.Location = New System.Drawing.Point(224, 219)
        Me.txtExchangeHostedPassword.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.txtExchangeHostedPassword.Name = "txtExchangeHostedPassword"
        Me.txtExchangeHostedPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtExchangeHostedPassword.Size = New System.Drawing.Size(431, 38)
        Me.txtExchangeHostedPassword.TabIndex = 66
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(851, 625)
        Me.Button4.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(579, 52)
        Me.Button4.TabIndex = 68
        Me.Button4.Text = "List Default Inbox Folder"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(856, 689)
        Me.Button5.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(571, 48)
        Me.Button5.TabIndex = 69
        Me.Button5.Text = "Mount  Default Folder"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Location = New System.Drawing.Point(32, 29)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1680, 1190)
        Me.TabControl1.TabIndex = 70
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Button12)
        Me.TabPage1.Controls.Add(Me.Button3)
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.Button5)
        Me.TabPage1.Controls.Add(Me.txtExchangeHostedPassword)
        Me.TabPage1.Controls.Add(Me.Button7)
        Me.TabPage1.Controls.Add(Me.Button4)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.chkCredential2)
        Me.TabPage1.Controls.Add(Me.txtExchangeUsername)
        Me.TabPage1.Controls.Add(Me.txtCred2Server)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.txtCred2Username)
        Me.TabPage1.Controls.Add(Me.txtServerName)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.txtCred2Password)
        Me.TabPage1.Controls.Add(Me.txtCred1Password)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.chkIncludeServerCredential)
        Me.TabPage1.Controls.Add(Me.txtCred1Username)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.Button2)
        Me.TabPage1.Controls.Add(Me.txtCred1Server)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.chkCredential1)
        Me.TabPage1.Controls.Add(Me.Label11)
        Me.TabPage1.Controls.Add(Me.ComboRDOToUse)
        Me.TabPage1.Controls.Add(Me.txtServerCredentialPassword)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.lblPassword)
        Me.TabPage1.Controls.Add(Me.txtServerCredentialUsername)
        Me.TabPage1.Controls.Add(Me.Button9)
        Me.TabPage1.Controls.Add(Me.Button1)
        Me.TabPage1.Location = New System.Drawing.Point(10, 48)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.TabPage1.Size = New System.Drawing.Size(1660, 1132)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Login"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(16, 770)
        Me.Button12.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(579, 93)
        Me.Button12.TabIndex = 70
        Me.Button12.Text = "Logon To Outlook"
        Me.Button12.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Button8)
        Me.TabPage2.Controls.Add(Me.Button6)
        Me.TabPage2.Controls.Add(Me.Label60)
        Me.TabPage2.Controls.Add(Me.txtCalendarStoreName)
        Me.TabPage2.Controls.Add(Me.Label12)
        Me.TabPage2.Controls.Add(Me.PictureBox2)
        Me.TabPage2.Controls.Add(Me.txtCalendar_Folder)
        Me.TabPage2.Controls.Add(Me.lblAppointmentFolder)
        Me.TabPage2.Location = New System.Drawing.Point(10, 48)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.TabPage2.Size = New System.Drawing.Size(1660, 1132)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Activities/Contacts Tester"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(227, 219)
        Me.Button8.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(581, 98)
        Me.Button8.TabIndex = 304
        Me.Button8.Text = "Test Creation of Contact"
        Me.Button8.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(941, 219)
        Me.Button6.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(581, 98)
        Me.Button6.TabIndex = 303
        Me.Button6.Text = "Test Creation of Activity"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Label60
        '
        Me.Label60.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label60.Location = New System.Drawing.Point(595, 50)
        Me.Label60.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(347, 31)
        Me.Label60.TabIndex = 302
        Me.Label60.Text = "Store Name"
        '
        'txtCalendarStoreName
        '
        Me.txtCalendarStoreName.Location = New System.Drawing.Point(595, 88)
        Me.txtCalendarStoreName.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.txtCalendarStoreName.Name = "txtCalendarStoreName"
        Me.txtCalendarStoreName.ReadOnly = True
        Me.txtCalendarStoreName.Size = New System.Drawing.Size(471, 38)
        Me.txtCalendarStoreName.TabIndex = 301
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(219, 50)
        Me.Label12.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(347, 31)
        Me.Label12.TabIndex = 300
        Me.Label12.Text = "Folder Name"
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(1123, 103)
        Me.PictureBox2.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(53, 33)
        Me.PictureBox2.TabIndex = 299
        Me.PictureBox2.TabStop = False
        '
        'txtCalendar_Folder
        '
        Me.txtCalendar_Folder.AcceptsReturn = True
        Me.txtCalendar_Folder.BackColor = System.Drawing.SystemColors.Window
        Me.txtCalendar_Folder.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCalendar_Folder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCalendar_Folder.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCalendar_Folder.Location = New System.Drawing.Point(227, 88)
        Me.txtCalendar_Folder.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.txtCalendar_Folder.MaxLength = 0
        Me.txtCalendar_Folder.Name = "txtCalendar_Folder"
        Me.txtCalendar_Folder.ReadOnly = True
        Me.txtCalendar_Folder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCalendar_Folder.Size = New System.Drawing.Size(345, 38)
        Me.txtCalendar_Folder.TabIndex = 297
        '
        'lblAppointmentFolder
        '
        Me.lblAppointmentFolder.BackColor = System.Drawing.Color.Transparent
        Me.lblAppointmentFolder.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAppointmentFolder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAppointmentFolder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAppointmentFolder.Location = New System.Drawing.Point(43, 88)
        Me.lblAppointmentFolder.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.lblAppointmentFolder.Name = "lblAppointmentFolder"
        Me.lblAppointmentFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAppointmentFolder.Size = New System.Drawing.Size(155, 45)
        Me.lblAppointmentFolder.TabIndex = 298
        Me.lblAppointmentFolder.Text = "Calendar"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Button11)
        Me.TabPage3.Controls.Add(Me.ComboRecurTestType)
        Me.TabPage3.Controls.Add(Me.Button10)
        Me.TabPage3.Controls.Add(Me.TextBox1)
        Me.TabPage3.Controls.Add(Me.txtRecurExceptionSubject)
        Me.TabPage3.Controls.Add(Me.Label14)
        Me.TabPage3.Controls.Add(Me.dRecurDate)
        Me.TabPage3.Controls.Add(Me.Label13)
        Me.TabPage3.Location = New System.Drawing.Point(10, 48)
        Me.TabPage3.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(1660, 1132)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Recurring Exceptions Tester"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(563, 572)
        Me.Button11.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(459, 76)
        Me.Button11.TabIndex = 7
        Me.Button11.Text = "Test All Dates"
        Me.Button11.UseVisualStyleBackColor = True
        '
        'ComboRecurTestType
        '
        Me.ComboRecurTestType.FormattingEnabled = True
        Me.ComboRecurTestType.Items.AddRange(New Object() {"Delete", "Modify"})
        Me.ComboRecurTestType.Location = New System.Drawing.Point(568, 334)
        Me.ComboRecurTestType.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.ComboRecurTestType.Name = "ComboRecurTestType"
        Me.ComboRecurTestType.Size = New System.Drawing.Size(447, 39)
        Me.ComboRecurTestType.TabIndex = 6
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(565, 436)
        Me.Button10.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(459, 76)
        Me.Button10.TabIndex = 5
        Me.Button10.Text = "Test One Date"
        Me.Button10.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(61, 41)
        Me.TextBox1.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(1183, 118)
        Me.TextBox1.TabIndex = 4
        Me.TextBox1.Text = "Use this tester on a recurring event. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Make sure there is a singl" & _
    "e recurring event on the folder where it will be tested."
        '
        'txtRecurExceptionSubject
        '
        Me.txtRecurExceptionSubject.Location = New System.Drawing.Point(565, 260)
        Me.txtRecurExceptionSubject.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.txtRecurExceptionSubject.Name = "txtRecurExceptionSubject"
        Me.txtRecurExceptionSubject.Size = New System.Drawing.Size(455, 38)
        Me.txtRecurExceptionSubject.TabIndex = 3
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(64, 267)
        Me.Label14.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(374, 32)
        Me.Label14.TabIndex = 2
        Me.Label14.Text = "Recurring Exception Subject"
        '
        'dRecurDate
        '
        Me.dRecurDate.Location = New System.Drawing.Point(565, 188)
        Me.dRecurDate.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.dRecurDate.Name = "dRecurDate"
        Me.dRecurDate.Size = New System.Drawing.Size(468, 38)
        Me.dRecurDate.TabIndex = 1
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(64, 203)
        Me.Label13.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(338, 32)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "Recurring Exception Date"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.Button15)
        Me.TabPage4.Controls.Add(Me.Button14)
        Me.TabPage4.Controls.Add(Me.Label16)
        Me.TabPage4.Controls.Add(Me.txtTotalOutlookContacts)
        Me.TabPage4.Controls.Add(Me.Label15)
        Me.TabPage4.Controls.Add(Me.txtTotalActContacts)
        Me.TabPage4.Controls.Add(Me.Button13)
        Me.TabPage4.Controls.Add(Me.ListContacts)
        Me.TabPage4.Location = New System.Drawing.Point(10, 48)
        Me.TabPage4.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.TabPage4.Size = New System.Drawing.Size(1660, 1132)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Double Check Contacts"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'Button15
        '
        Me.Button15.Location = New System.Drawing.Point(1171, 215)
        Me.Button15.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(253, 74)
        Me.Button15.TabIndex = 7
        Me.Button15.Text = "Stop"
        Me.Button15.UseVisualStyleBackColor = True
        '
        'Button14
        '
        Me.Button14.Location = New System.Drawing.Point(43, 217)
        Me.Button14.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(432, 74)
        Me.Button14.TabIndex = 6
        Me.Button14.Text = "ID Missing Contacts"
        Me.Button14.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(619, 119)
        Me.Label16.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(334, 32)
        Me.Label16.TabIndex = 5
        Me.Label16.Text = "Total Contacts In Outlook"
        '
        'txtTotalOutlookContacts
        '
        Me.txtTotalOutlookContacts.Location = New System.Drawing.Point(1123, 112)
        Me.txtTotalOutlookContacts.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.txtTotalOutlookContacts.Name = "txtTotalOutlookContacts"
        Me.txtTotalOutlookContacts.Size = New System.Drawing.Size(169, 38)
        Me.txtTotalOutlookContacts.TabIndex = 4
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(619, 57)
        Me.Label15.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(435, 32)
        Me.Label15.TabIndex = 3
        Me.Label15.Text = "Total Contacts retrieved from Act!"
        '
        'txtTotalActContacts
        '
        Me.txtTotalActContacts.Location = New System.Drawing.Point(1123, 50)
        Me.txtTotalActContacts.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.txtTotalActContacts.Name = "txtTotalActContacts"
        Me.txtTotalActContacts.Size = New System.Drawing.Size(169, 38)
        Me.txtTotalActContacts.TabIndex = 2
        '
        'Button13
        '
        Me.Button13.Location = New System.Drawing.Point(43, 50)
        Me.Button13.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(432, 74)
        Me.Button13.TabIndex = 1
        Me.Button13.Text = "Check Contacts Numbers"
        Me.Button13.UseVisualStyleBackColor = True
        '
        'ListContacts
        '
        Me.ListContacts.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.ListContacts.Location = New System.Drawing.Point(43, 305)
        Me.ListContacts.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.ListContacts.Name = "ListContacts"
        Me.ListContacts.Size = New System.Drawing.Size(1577, 803)
        Me.ListContacts.TabIndex = 0
        Me.ListContacts.UseCompatibleStateImageBehavior = False
        Me.ListContacts.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Contact Name"
        Me.ColumnHeader1.Width = 178
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Contact Email Address"
        Me.ColumnHeader2.Width = 229
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Contact Act! ID"
        Me.ColumnHeader3.Width = 189
        '
        'frmExchangeLoginTester
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(16.0!, 31.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1819, 1309)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExchangeLoginTester"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmExchangeLoginTester"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents txtServerCredentialPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtExchangeUsername As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtServerName As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtCred2Password As System.Windows.Forms.TextBox
    Friend WithEvents txtCred2Username As System.Windows.Forms.TextBox
    Friend WithEvents txtCred2Server As System.Windows.Forms.TextBox
    Friend WithEvents chkCredential2 As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtCred1Password As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtCred1Username As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtCred1Server As System.Windows.Forms.TextBox
    Friend WithEvents chkCredential1 As System.Windows.Forms.CheckBox
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents ComboRDOToUse As System.Windows.Forms.ComboBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtServerCredentialUsername As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents chkIncludeServerCredential As System.Windows.Forms.CheckBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtExchangeHostedPassword As System.Windows.Forms.TextBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents txtCalendarStoreName As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Public WithEvents txtCalendar_Folder As System.Windows.Forms.TextBox
    Public WithEvents lblAppointmentFolder As System.Windows.Forms.Label
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents txtRecurExceptionSubject As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents dRecurDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents ComboRecurTestType As System.Windows.Forms.ComboBox
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtTotalOutlookContacts As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtTotalActContacts As System.Windows.Forms.TextBox
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents ListContacts As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Button15 As System.Windows.Forms.Button
End Class
