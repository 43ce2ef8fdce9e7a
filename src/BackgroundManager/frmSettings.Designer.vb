<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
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
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 137)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(156, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Next Synchronization "
        '
        'txtNextSynchronization
        '
        Me.txtNextSynchronization.Location = New System.Drawing.Point(12, 156)
        Me.txtNextSynchronization.Name = "txtNextSynchronization"
        Me.txtNextSynchronization.Size = New System.Drawing.Size(147, 20)
        Me.txtNextSynchronization.TabIndex = 2
        '
        'Button3
        '
        Me.Button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.Location = New System.Drawing.Point(336, 148)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(77, 36)
        Me.Button3.TabIndex = 5
        Me.Button3.Text = "Close"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'lblTimeDateheading
        '
        Me.lblTimeDateheading.AutoSize = True
        Me.lblTimeDateheading.Location = New System.Drawing.Point(14, 88)
        Me.lblTimeDateheading.Name = "lblTimeDateheading"
        Me.lblTimeDateheading.Size = New System.Drawing.Size(94, 13)
        Me.lblTimeDateheading.TabIndex = 20
        Me.lblTimeDateheading.Text = "Hour         Minutes"
        '
        'ComboTimeOfDayMinutes
        '
        Me.ComboTimeOfDayMinutes.FormattingEnabled = True
        Me.ComboTimeOfDayMinutes.Items.AddRange(New Object() {"00", "01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25", "26", "27", "28", "29", "30", "31", "32", "33", "34", "35", "36", "37", "38", "39", "40", "41", "42", "43", "44", "45", "46", "47", "48", "49", "50", "51", "52", "53", "54", "55", "56", "57", "58", "59"})
        Me.ComboTimeOfDayMinutes.Location = New System.Drawing.Point(67, 102)
        Me.ComboTimeOfDayMinutes.Name = "ComboTimeOfDayMinutes"
        Me.ComboTimeOfDayMinutes.Size = New System.Drawing.Size(49, 21)
        Me.ComboTimeOfDayMinutes.TabIndex = 19
        Me.ComboTimeOfDayMinutes.Visible = False
        '
        'ComboTimeOfDataHours
        '
        Me.ComboTimeOfDataHours.FormattingEnabled = True
        Me.ComboTimeOfDataHours.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24"})
        Me.ComboTimeOfDataHours.Location = New System.Drawing.Point(12, 102)
        Me.ComboTimeOfDataHours.Name = "ComboTimeOfDataHours"
        Me.ComboTimeOfDataHours.Size = New System.Drawing.Size(49, 21)
        Me.ComboTimeOfDataHours.TabIndex = 18
        Me.ComboTimeOfDataHours.Visible = False
        '
        'btnSaveSettings
        '
        Me.btnSaveSettings.Location = New System.Drawing.Point(339, 102)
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
        Me.lblTimeOfDay.Location = New System.Drawing.Point(9, 73)
        Me.lblTimeOfDay.Name = "lblTimeOfDay"
        Me.lblTimeOfDay.Size = New System.Drawing.Size(121, 13)
        Me.lblTimeOfDay.TabIndex = 15
        Me.lblTimeOfDay.Text = "Time of Day To Run"
        Me.lblTimeOfDay.Visible = False
        '
        'chkExcludeWeekends
        '
        Me.chkExcludeWeekends.AutoSize = True
        Me.chkExcludeWeekends.Location = New System.Drawing.Point(12, 53)
        Me.chkExcludeWeekends.Name = "chkExcludeWeekends"
        Me.chkExcludeWeekends.Size = New System.Drawing.Size(119, 17)
        Me.chkExcludeWeekends.TabIndex = 14
        Me.chkExcludeWeekends.Text = "Exclude Weekends"
        Me.chkExcludeWeekends.UseVisualStyleBackColor = True
        '
        'chkNightSettings
        '
        Me.chkNightSettings.AutoSize = True
        Me.chkNightSettings.Location = New System.Drawing.Point(151, 53)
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
        Me.ComboBox1.Location = New System.Drawing.Point(12, 26)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(296, 21)
        Me.ComboBox1.TabIndex = 12
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(9, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(66, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Frequency"
        '
        'frmSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(421, 195)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtNextSynchronization)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.lblTimeDateheading)
        Me.Controls.Add(Me.ComboTimeOfDayMinutes)
        Me.Controls.Add(Me.ComboTimeOfDataHours)
        Me.Controls.Add(Me.btnSaveSettings)
        Me.Controls.Add(Me.lblTimeOfDay)
        Me.Controls.Add(Me.chkExcludeWeekends)
        Me.Controls.Add(Me.chkNightSettings)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Label3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Timing Settings"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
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

End Class
