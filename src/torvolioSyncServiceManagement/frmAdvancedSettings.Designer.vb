<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAdvancedSettings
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
        Me.chkLoginDatabase = New System.Windows.Forms.CheckBox
        Me.chkUserDebugCalendar = New System.Windows.Forms.CheckBox
        Me.chkTasksOutlookToACT = New System.Windows.Forms.CheckBox
        Me.chkCalendarOutlookToACT = New System.Windows.Forms.CheckBox
        Me.chkContactsOutlookToACT = New System.Windows.Forms.CheckBox
        Me.chkForceUpdate = New System.Windows.Forms.CheckBox
        Me.chkUserDebugTasks = New System.Windows.Forms.CheckBox
        Me.chkUserDebugContacts = New System.Windows.Forms.CheckBox
        Me.chkTasksACTToOutlook = New System.Windows.Forms.CheckBox
        Me.chkCalendarACTToOutlook = New System.Windows.Forms.CheckBox
        Me.chkContactsACTToOutlook = New System.Windows.Forms.CheckBox
        Me.chkTimerDebug = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtUser = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.UserChange = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.txtMyHomeDir = New System.Windows.Forms.TextBox
        Me.txtMyWorkDir = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtHungProcessTimer = New System.Windows.Forms.TextBox
        Me.chkHungProcess = New System.Windows.Forms.CheckBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'chkLoginDatabase
        '
        Me.chkLoginDatabase.AutoSize = True
        Me.chkLoginDatabase.Location = New System.Drawing.Point(35, 60)
        Me.chkLoginDatabase.Name = "chkLoginDatabase"
        Me.chkLoginDatabase.Size = New System.Drawing.Size(103, 17)
        Me.chkLoginDatabase.TabIndex = 0
        Me.chkLoginDatabase.Text = "Login/Database"
        Me.chkLoginDatabase.UseVisualStyleBackColor = True
        '
        'chkUserDebugCalendar
        '
        Me.chkUserDebugCalendar.AutoSize = True
        Me.chkUserDebugCalendar.Location = New System.Drawing.Point(41, 322)
        Me.chkUserDebugCalendar.Name = "chkUserDebugCalendar"
        Me.chkUserDebugCalendar.Size = New System.Drawing.Size(93, 17)
        Me.chkUserDebugCalendar.TabIndex = 4
        Me.chkUserDebugCalendar.Text = "User Calendar"
        Me.chkUserDebugCalendar.UseVisualStyleBackColor = True
        '
        'chkTasksOutlookToACT
        '
        Me.chkTasksOutlookToACT.AutoSize = True
        Me.chkTasksOutlookToACT.Location = New System.Drawing.Point(35, 221)
        Me.chkTasksOutlookToACT.Name = "chkTasksOutlookToACT"
        Me.chkTasksOutlookToACT.Size = New System.Drawing.Size(128, 17)
        Me.chkTasksOutlookToACT.TabIndex = 5
        Me.chkTasksOutlookToACT.Text = "Tasks: Outlook->ACT"
        Me.chkTasksOutlookToACT.UseVisualStyleBackColor = True
        '
        'chkCalendarOutlookToACT
        '
        Me.chkCalendarOutlookToACT.AutoSize = True
        Me.chkCalendarOutlookToACT.Location = New System.Drawing.Point(35, 175)
        Me.chkCalendarOutlookToACT.Name = "chkCalendarOutlookToACT"
        Me.chkCalendarOutlookToACT.Size = New System.Drawing.Size(141, 17)
        Me.chkCalendarOutlookToACT.TabIndex = 6
        Me.chkCalendarOutlookToACT.Text = "Calendar: Outlook->ACT"
        Me.chkCalendarOutlookToACT.UseVisualStyleBackColor = True
        '
        'chkContactsOutlookToACT
        '
        Me.chkContactsOutlookToACT.AutoSize = True
        Me.chkContactsOutlookToACT.Location = New System.Drawing.Point(35, 129)
        Me.chkContactsOutlookToACT.Name = "chkContactsOutlookToACT"
        Me.chkContactsOutlookToACT.Size = New System.Drawing.Size(141, 17)
        Me.chkContactsOutlookToACT.TabIndex = 7
        Me.chkContactsOutlookToACT.Text = "Contacts: Outlook<-ACT"
        Me.chkContactsOutlookToACT.UseVisualStyleBackColor = True
        '
        'chkForceUpdate
        '
        Me.chkForceUpdate.AutoSize = True
        Me.chkForceUpdate.Location = New System.Drawing.Point(35, 25)
        Me.chkForceUpdate.Name = "chkForceUpdate"
        Me.chkForceUpdate.Size = New System.Drawing.Size(91, 17)
        Me.chkForceUpdate.TabIndex = 8
        Me.chkForceUpdate.Text = "Force Update"
        Me.chkForceUpdate.UseVisualStyleBackColor = True
        '
        'chkUserDebugTasks
        '
        Me.chkUserDebugTasks.AutoSize = True
        Me.chkUserDebugTasks.Location = New System.Drawing.Point(41, 345)
        Me.chkUserDebugTasks.Name = "chkUserDebugTasks"
        Me.chkUserDebugTasks.Size = New System.Drawing.Size(80, 17)
        Me.chkUserDebugTasks.TabIndex = 10
        Me.chkUserDebugTasks.Text = "User Tasks"
        Me.chkUserDebugTasks.UseVisualStyleBackColor = True
        '
        'chkUserDebugContacts
        '
        Me.chkUserDebugContacts.AutoSize = True
        Me.chkUserDebugContacts.Location = New System.Drawing.Point(41, 299)
        Me.chkUserDebugContacts.Name = "chkUserDebugContacts"
        Me.chkUserDebugContacts.Size = New System.Drawing.Size(93, 17)
        Me.chkUserDebugContacts.TabIndex = 11
        Me.chkUserDebugContacts.Text = "User Contacts"
        Me.chkUserDebugContacts.UseVisualStyleBackColor = True
        '
        'chkTasksACTToOutlook
        '
        Me.chkTasksACTToOutlook.AutoSize = True
        Me.chkTasksACTToOutlook.Location = New System.Drawing.Point(35, 198)
        Me.chkTasksACTToOutlook.Name = "chkTasksACTToOutlook"
        Me.chkTasksACTToOutlook.Size = New System.Drawing.Size(128, 17)
        Me.chkTasksACTToOutlook.TabIndex = 12
        Me.chkTasksACTToOutlook.Text = "Tasks: ACT->Outlook"
        Me.chkTasksACTToOutlook.UseVisualStyleBackColor = True
        '
        'chkCalendarACTToOutlook
        '
        Me.chkCalendarACTToOutlook.AutoSize = True
        Me.chkCalendarACTToOutlook.Location = New System.Drawing.Point(35, 152)
        Me.chkCalendarACTToOutlook.Name = "chkCalendarACTToOutlook"
        Me.chkCalendarACTToOutlook.Size = New System.Drawing.Size(141, 17)
        Me.chkCalendarACTToOutlook.TabIndex = 13
        Me.chkCalendarACTToOutlook.Text = "Calendar: ACT->Outlook"
        Me.chkCalendarACTToOutlook.UseVisualStyleBackColor = True
        '
        'chkContactsACTToOutlook
        '
        Me.chkContactsACTToOutlook.AutoSize = True
        Me.chkContactsACTToOutlook.Location = New System.Drawing.Point(35, 106)
        Me.chkContactsACTToOutlook.Name = "chkContactsACTToOutlook"
        Me.chkContactsACTToOutlook.Size = New System.Drawing.Size(141, 17)
        Me.chkContactsACTToOutlook.TabIndex = 14
        Me.chkContactsACTToOutlook.Text = "Contacts: ACT->Outlook"
        Me.chkContactsACTToOutlook.UseVisualStyleBackColor = True
        '
        'chkTimerDebug
        '
        Me.chkTimerDebug.AutoSize = True
        Me.chkTimerDebug.Location = New System.Drawing.Point(35, 83)
        Me.chkTimerDebug.Name = "chkTimerDebug"
        Me.chkTimerDebug.Size = New System.Drawing.Size(93, 17)
        Me.chkTimerDebug.TabIndex = 15
        Me.chkTimerDebug.Text = "Timer Logging"
        Me.chkTimerDebug.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(20, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(116, 13)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "Processing Options"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(20, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(161, 13)
        Me.Label2.TabIndex = 17
        Me.Label2.Text = "General Enhanced Logging"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(20, 256)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(132, 13)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "User Specific Logging"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(38, 275)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(55, 13)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "Username"
        '
        'txtUser
        '
        Me.txtUser.Location = New System.Drawing.Point(110, 273)
        Me.txtUser.Name = "txtUser"
        Me.txtUser.ReadOnly = True
        Me.txtUser.Size = New System.Drawing.Size(177, 20)
        Me.txtUser.TabIndex = 20
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(613, 526)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(85, 27)
        Me.Button1.TabIndex = 21
        Me.Button1.Text = "Close"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'UserChange
        '
        Me.UserChange.Location = New System.Drawing.Point(293, 268)
        Me.UserChange.Name = "UserChange"
        Me.UserChange.Size = New System.Drawing.Size(85, 27)
        Me.UserChange.TabIndex = 22
        Me.UserChange.Text = "Change"
        Me.UserChange.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(20, 366)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 13)
        Me.Label5.TabIndex = 23
        Me.Label5.Text = "Registry Tools"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(584, 396)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(114, 27)
        Me.Button2.TabIndex = 24
        Me.Button2.Text = "Select HomeDir"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(584, 437)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(114, 27)
        Me.Button3.TabIndex = 25
        Me.Button3.Text = "Select WorkDir"
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Visible = False
        '
        'txtMyHomeDir
        '
        Me.txtMyHomeDir.Location = New System.Drawing.Point(35, 396)
        Me.txtMyHomeDir.Name = "txtMyHomeDir"
        Me.txtMyHomeDir.Size = New System.Drawing.Size(521, 20)
        Me.txtMyHomeDir.TabIndex = 26
        '
        'txtMyWorkDir
        '
        Me.txtMyWorkDir.Location = New System.Drawing.Point(35, 441)
        Me.txtMyWorkDir.Name = "txtMyWorkDir"
        Me.txtMyWorkDir.Size = New System.Drawing.Size(521, 20)
        Me.txtMyWorkDir.TabIndex = 27
        Me.txtMyWorkDir.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(32, 380)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(48, 13)
        Me.Label6.TabIndex = 28
        Me.Label6.Text = "HomeDir"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(32, 425)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(46, 13)
        Me.Label7.TabIndex = 29
        Me.Label7.Text = "WorkDir"
        Me.Label7.Visible = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(20, 464)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(135, 13)
        Me.Label8.TabIndex = 30
        Me.Label8.Text = "Hung Process Timeout"
        '
        'txtHungProcessTimer
        '
        Me.txtHungProcessTimer.Location = New System.Drawing.Point(81, 506)
        Me.txtHungProcessTimer.Name = "txtHungProcessTimer"
        Me.txtHungProcessTimer.Size = New System.Drawing.Size(27, 20)
        Me.txtHungProcessTimer.TabIndex = 31
        '
        'chkHungProcess
        '
        Me.chkHungProcess.AutoSize = True
        Me.chkHungProcess.Location = New System.Drawing.Point(36, 483)
        Me.chkHungProcess.Name = "chkHungProcess"
        Me.chkHungProcess.Size = New System.Drawing.Size(181, 17)
        Me.chkHungProcess.TabIndex = 32
        Me.chkHungProcess.Text = "Hung Process Checked Enabled"
        Me.chkHungProcess.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(114, 513)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(35, 13)
        Me.Label9.TabIndex = 33
        Me.Label9.Text = "Hours"
        '
        'frmAdvancedSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(701, 558)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.chkHungProcess)
        Me.Controls.Add(Me.txtHungProcessTimer)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtMyWorkDir)
        Me.Controls.Add(Me.txtMyHomeDir)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.UserChange)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.txtUser)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.chkTimerDebug)
        Me.Controls.Add(Me.chkContactsACTToOutlook)
        Me.Controls.Add(Me.chkCalendarACTToOutlook)
        Me.Controls.Add(Me.chkTasksACTToOutlook)
        Me.Controls.Add(Me.chkUserDebugContacts)
        Me.Controls.Add(Me.chkUserDebugTasks)
        Me.Controls.Add(Me.chkForceUpdate)
        Me.Controls.Add(Me.chkContactsOutlookToACT)
        Me.Controls.Add(Me.chkCalendarOutlookToACT)
        Me.Controls.Add(Me.chkTasksOutlookToACT)
        Me.Controls.Add(Me.chkUserDebugCalendar)
        Me.Controls.Add(Me.chkLoginDatabase)
        Me.Name = "frmAdvancedSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Advanced Settings"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkLoginDatabase As System.Windows.Forms.CheckBox
    Friend WithEvents chkUserDebugCalendar As System.Windows.Forms.CheckBox
    Friend WithEvents chkTasksOutlookToACT As System.Windows.Forms.CheckBox
    Friend WithEvents chkCalendarOutlookToACT As System.Windows.Forms.CheckBox
    Friend WithEvents chkContactsOutlookToACT As System.Windows.Forms.CheckBox
    Friend WithEvents chkForceUpdate As System.Windows.Forms.CheckBox
    Friend WithEvents chkUserDebugTasks As System.Windows.Forms.CheckBox
    Friend WithEvents chkUserDebugContacts As System.Windows.Forms.CheckBox
    Friend WithEvents chkTasksACTToOutlook As System.Windows.Forms.CheckBox
    Friend WithEvents chkCalendarACTToOutlook As System.Windows.Forms.CheckBox
    Friend WithEvents chkContactsACTToOutlook As System.Windows.Forms.CheckBox
    Friend WithEvents chkTimerDebug As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtUser As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents UserChange As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents txtMyHomeDir As System.Windows.Forms.TextBox
    Friend WithEvents txtMyWorkDir As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtHungProcessTimer As System.Windows.Forms.TextBox
    Friend WithEvents chkHungProcess As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
End Class
