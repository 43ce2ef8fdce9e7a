<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtNextSynchronization = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.lblTimeDateheading = New System.Windows.Forms.Label()
        Me.ComboTimeOfDayMinutes = New System.Windows.Forms.ComboBox()
        Me.ComboTimeOfDataHours = New System.Windows.Forms.ComboBox()
        Me.btnSaveSettings = New System.Windows.Forms.Button()
        Me.lblTimeOfDay = New System.Windows.Forms.Label()
        Me.chkExcludeWeekends = New System.Windows.Forms.CheckBox()
        Me.chkNightSettings = New System.Windows.Forms.CheckBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Register123SyncServiceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Unregister123SyncServiceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExtendedLoggingSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.StopSyncToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(7, 31)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(151, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Background Settings"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(6, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(156, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Next Synchronization "
        '
        'txtNextSynchronization
        '
        Me.txtNextSynchronization.Location = New System.Drawing.Point(49, 35)
        Me.txtNextSynchronization.Name = "txtNextSynchronization"
        Me.txtNextSynchronization.Size = New System.Drawing.Size(147, 20)
        Me.txtNextSynchronization.TabIndex = 2
        '
        'Button3
        '
        Me.Button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.Location = New System.Drawing.Point(336, 364)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(77, 36)
        Me.Button3.TabIndex = 5
        Me.Button3.Text = "Close"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'lblTimeDateheading
        '
        Me.lblTimeDateheading.AutoSize = True
        Me.lblTimeDateheading.Location = New System.Drawing.Point(14, 128)
        Me.lblTimeDateheading.Name = "lblTimeDateheading"
        Me.lblTimeDateheading.Size = New System.Drawing.Size(94, 13)
        Me.lblTimeDateheading.TabIndex = 20
        Me.lblTimeDateheading.Text = "Hour         Minutes"
        '
        'ComboTimeOfDayMinutes
        '
        Me.ComboTimeOfDayMinutes.FormattingEnabled = True
        Me.ComboTimeOfDayMinutes.Items.AddRange(New Object() {"00", "01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25", "26", "27", "28", "29", "30", "31", "32", "33", "34", "35", "36", "37", "38", "39", "40", "41", "42", "43", "44", "45", "46", "47", "48", "49", "50", "51", "52", "53", "54", "55", "56", "57", "58", "59"})
        Me.ComboTimeOfDayMinutes.Location = New System.Drawing.Point(67, 142)
        Me.ComboTimeOfDayMinutes.Name = "ComboTimeOfDayMinutes"
        Me.ComboTimeOfDayMinutes.Size = New System.Drawing.Size(49, 21)
        Me.ComboTimeOfDayMinutes.TabIndex = 19
        Me.ComboTimeOfDayMinutes.Visible = False
        '
        'ComboTimeOfDataHours
        '
        Me.ComboTimeOfDataHours.FormattingEnabled = True
        Me.ComboTimeOfDataHours.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24"})
        Me.ComboTimeOfDataHours.Location = New System.Drawing.Point(12, 142)
        Me.ComboTimeOfDataHours.Name = "ComboTimeOfDataHours"
        Me.ComboTimeOfDataHours.Size = New System.Drawing.Size(49, 21)
        Me.ComboTimeOfDataHours.TabIndex = 18
        Me.ComboTimeOfDataHours.Visible = False
        '
        'btnSaveSettings
        '
        Me.btnSaveSettings.Location = New System.Drawing.Point(339, 142)
        Me.btnSaveSettings.Name = "btnSaveSettings"
        Me.btnSaveSettings.Size = New System.Drawing.Size(74, 22)
        Me.btnSaveSettings.TabIndex = 16
        Me.btnSaveSettings.Text = "Save"
        Me.btnSaveSettings.UseVisualStyleBackColor = True
        '
        'lblTimeOfDay
        '
        Me.lblTimeOfDay.AutoSize = True
        Me.lblTimeOfDay.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTimeOfDay.Location = New System.Drawing.Point(9, 113)
        Me.lblTimeOfDay.Name = "lblTimeOfDay"
        Me.lblTimeOfDay.Size = New System.Drawing.Size(121, 13)
        Me.lblTimeOfDay.TabIndex = 15
        Me.lblTimeOfDay.Text = "Time of Day To Run"
        Me.lblTimeOfDay.Visible = False
        '
        'chkExcludeWeekends
        '
        Me.chkExcludeWeekends.AutoSize = True
        Me.chkExcludeWeekends.Location = New System.Drawing.Point(12, 93)
        Me.chkExcludeWeekends.Name = "chkExcludeWeekends"
        Me.chkExcludeWeekends.Size = New System.Drawing.Size(119, 17)
        Me.chkExcludeWeekends.TabIndex = 14
        Me.chkExcludeWeekends.Text = "Exclude Weekends"
        Me.chkExcludeWeekends.UseVisualStyleBackColor = True
        '
        'chkNightSettings
        '
        Me.chkNightSettings.AutoSize = True
        Me.chkNightSettings.Location = New System.Drawing.Point(151, 93)
        Me.chkNightSettings.Name = "chkNightSettings"
        Me.chkNightSettings.Size = New System.Drawing.Size(157, 17)
        Me.chkNightSettings.TabIndex = 13
        Me.chkNightSettings.Text = "Do not run from 6pm to 8am"
        Me.chkNightSettings.UseVisualStyleBackColor = True
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"None", "Every 5 Minutes", "Every 15 Minutes", "Every 30 Minutes", "Every Hour", "Every 2 Hours", "Every 4 Hours", "Once a Day"})
        Me.ComboBox1.Location = New System.Drawing.Point(12, 66)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(296, 21)
        Me.ComboBox1.TabIndex = 12
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(9, 50)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(66, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Frequency"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Button5)
        Me.GroupBox1.Controls.Add(Me.Button6)
        Me.GroupBox1.Controls.Add(Me.Button4)
        Me.GroupBox1.Controls.Add(Me.Button2)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtNextSynchronization)
        Me.GroupBox1.Controls.Add(Me.Button7)
        Me.GroupBox1.Location = New System.Drawing.Point(10, 169)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(403, 189)
        Me.GroupBox1.TabIndex = 21
        Me.GroupBox1.TabStop = False
        '
        'Button5
        '
        Me.Button5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button5.Location = New System.Drawing.Point(223, 147)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(174, 36)
        Me.Button5.TabIndex = 26
        Me.Button5.Text = "Clear Processing Log"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button6.Location = New System.Drawing.Point(223, 105)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(174, 36)
        Me.Button6.TabIndex = 25
        Me.Button6.Text = "Open Processing Log"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button4.Location = New System.Drawing.Point(49, 147)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(160, 36)
        Me.Button4.TabIndex = 24
        Me.Button4.Text = "Clear Services Log"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Location = New System.Drawing.Point(202, 35)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(72, 20)
        Me.Button2.TabIndex = 23
        Me.Button2.Text = "Refresh"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(49, 105)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(160, 36)
        Me.Button1.TabIndex = 7
        Me.Button1.Text = "Open Services Log"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button7.Location = New System.Drawing.Point(49, 61)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(130, 36)
        Me.Button7.TabIndex = 6
        Me.Button7.Text = "Sync Now!"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 403)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(421, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 22
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(406, 17)
        Me.ToolStripStatusLabel1.Spring = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolsToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(421, 24)
        Me.MenuStrip1.TabIndex = 23
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Register123SyncServiceToolStripMenuItem, Me.Unregister123SyncServiceToolStripMenuItem, Me.ToolStripSeparator2, Me.ToolStripMenuItem1, Me.ExtendedLoggingSettingsToolStripMenuItem, Me.ToolStripSeparator1, Me.StopSyncToolStripMenuItem})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(47, 20)
        Me.ToolsToolStripMenuItem.Text = "Tools"
        '
        'Register123SyncServiceToolStripMenuItem
        '
        Me.Register123SyncServiceToolStripMenuItem.Name = "Register123SyncServiceToolStripMenuItem"
        Me.Register123SyncServiceToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.Register123SyncServiceToolStripMenuItem.Text = "Install torvolio Sync Service"
        Me.Register123SyncServiceToolStripMenuItem.Visible = False
        '
        'Unregister123SyncServiceToolStripMenuItem
        '
        Me.Unregister123SyncServiceToolStripMenuItem.Name = "Unregister123SyncServiceToolStripMenuItem"
        Me.Unregister123SyncServiceToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.Unregister123SyncServiceToolStripMenuItem.Text = "Uninstall torvolio Sync Service"
        Me.Unregister123SyncServiceToolStripMenuItem.Visible = False
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(209, 6)
        Me.ToolStripSeparator2.Visible = False
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(212, 22)
        Me.ToolStripMenuItem1.Text = "Change ACT! Version"
        '
        'ExtendedLoggingSettingsToolStripMenuItem
        '
        Me.ExtendedLoggingSettingsToolStripMenuItem.Name = "ExtendedLoggingSettingsToolStripMenuItem"
        Me.ExtendedLoggingSettingsToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.ExtendedLoggingSettingsToolStripMenuItem.Text = "Advanced/Debug Settings"
        Me.ExtendedLoggingSettingsToolStripMenuItem.Visible = False
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(209, 6)
        Me.ToolStripSeparator1.Visible = False
        '
        'StopSyncToolStripMenuItem
        '
        Me.StopSyncToolStripMenuItem.Name = "StopSyncToolStripMenuItem"
        Me.StopSyncToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.StopSyncToolStripMenuItem.Text = "Stop Sync"
        Me.StopSyncToolStripMenuItem.Visible = False
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(421, 425)
        Me.ControlBox = False
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblTimeDateheading)
        Me.Controls.Add(Me.ComboTimeOfDayMinutes)
        Me.Controls.Add(Me.ComboTimeOfDataHours)
        Me.Controls.Add(Me.btnSaveSettings)
        Me.Controls.Add(Me.lblTimeOfDay)
        Me.Controls.Add(Me.chkExcludeWeekends)
        Me.Controls.Add(Me.chkNightSettings)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Timing and Log Management"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtNextSynchronization As System.Windows.Forms.TextBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents lblTimeDateheading As System.Windows.Forms.Label
    Friend WithEvents ComboTimeOfDayMinutes As System.Windows.Forms.ComboBox
    Friend WithEvents ComboTimeOfDataHours As System.Windows.Forms.ComboBox
    Friend WithEvents btnSaveSettings As System.Windows.Forms.Button
    Friend WithEvents lblTimeOfDay As System.Windows.Forms.Label
    Friend WithEvents chkExcludeWeekends As System.Windows.Forms.CheckBox
    Friend WithEvents chkNightSettings As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Register123SyncServiceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Unregister123SyncServiceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExtendedLoggingSettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StopSyncToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button

End Class
