Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.chkConvertOpportunitiesToTasks.Location = New System.Drawing.Point(1500, 243)
        Me.chkConvertOpportunitiesToTasks.Name = "chkConvertOpportunitiesToTasks"
        Me.chkConvertOpportunitiesToTasks.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkConvertOpportunitiesToTasks.Size = New System.Drawing.Size(481, 44)
        Me.chkConvertOpportunitiesToTasks.TabIndex = 217
        Me.chkConvertOpportunitiesToTasks.Text = "Convert Opportunities To Tasks"
        Me.chkConvertOpportunitiesToTasks.UseVisualStyleBackColor = False
        Me.chkConvertOpportunitiesToTasks.Visible = False
        '
        'chkExcludeMyrecordModifications
        '
        Me.chkExcludeMyrecordModifications.Checked = True
        Me.chkExcludeMyrecordModifications.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkExcludeMyrecordModifications.Location = New System.Drawing.Point(1362, 703)
        Me.chkExcludeMyrecordModifications.Name = "chkExcludeMyrecordModifications"
        Me.chkExcludeMyrecordModifications.Size = New System.Drawing.Size(396, 62)
        Me.chkExcludeMyrecordModifications.TabIndex = 215
        Me.chkExcludeMyrecordModifications.Text = "Exclude MyRecord Mods"
        '
        'txtMeetingTag
        '
        Me.txtMeetingTag.Location = New System.Drawing.Point(1518, 165)
        Me.txtMeetingTag.Name = "txtMeetingTag"
        Me.txtMeetingTag.Size = New System.Drawing.Size(63, 38)
        Me.txtMeetingTag.TabIndex = 209
        Me.txtMeetingTag.Visible = False
        '
        'txtCallsTag
        '
        Me.txtCallsTag.Location = New System.Drawing.Point(1518, 111)
        Me.txtCallsTag.Name = "txtCallsTag"
        Me.txtCallsTag.Size = New System.Drawing.Size(63, 38)
        Me.txtCallsTag.TabIndex = 207
        Me.txtCallsTag.Visible = False
        '
        'txtTodoTag
        '
        Me.txtTodoTag.Location = New System.Drawing.Point(1508, 222)
        Me.txtTodoTag.Name = "txtTodoTag"
        Me.txtTodoTag.Size = New System.Drawing.Size(62, 38)
        Me.txtTodoTag.TabIndex = 205
        Me.txtTodoTag.Visible = False
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(767, 426)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(541, 39)
        Me.Label15.TabIndex = 202
        Me.Label15.Text = "Subject Line Modification Settings"
        '
        'TabPage20
        '
        Me.TabPage20.Controls.Add(Me.chkActivitiesBodyTextIncludePrivateHistories)
        Me.TabPage20.Controls.Add(Me.chkDisableCustomFieldsList)
        Me.TabPage20.Controls.Add(Me.chkDisableContactDetails)
        Me.TabPage20.Controls.Add(Me.chkDisableSecondaryContactsList)
        Me.TabPage20.Controls.Add(Me.chkDisableSalesOppList)
        Me.TabPage20.Controls.Add(Me.chkDisableNotesHistoryList)
        Me.TabPage20.Controls.Add(Me.Label106)
        Me.TabPage20.Controls.Add(Me.BuildActivitiesCustomField)
        Me.TabPage20.Controls.Add(Me.txtActivitiesCustomFieldsText)
        Me.TabPage20.Controls.Add(Me.chkActivitiesBodyTextContactDetails)
        Me.TabPage20.Controls.Add(Me.chkActivitiesBodyTextSecondary)
        Me.TabPage20.Controls.Add(Me.chkActivitiesBodyTextFieldsList)
        Me.TabPage20.Controls.Add(Me.chkActivitiesBodyTextSales)
        Me.TabPage20.Controls.Add(Me.chkActivitiesBodyTextHistory)
        Me.TabPage20.Controls.Add(Me.chkActivitiesBodyTextNotes)
        Me.TabPage20.Controls.Add(Me.chkActivitiesBodyTextEnable)
        Me.TabPage20.Controls.Add(Me.dActivitiesBodyTextDateFilter)
        Me.TabPage20.Controls.Add(Me.chkActivitiesBodyTextDateFilter)
        Me.TabPage20.Controls.Add(Me.txtActivitiesBodyTextMax)
        Me.TabPage20.Controls.Add(Me.Label35)
        Me.TabPage20.Location = New System.Drawing.Point(10, 49)
        Me.TabPage20.Name = "TabPage20"
        Me.TabPage20.Size = New System.Drawing.Size(2465, 1093)
        Me.TabPage20.TabIndex = 10
        Me.TabPage20.Text = "Activities Body Text"
        Me.TabPage20.UseVisualStyleBackColor = True
        '
        'chkActivitiesBodyTextIncludePrivateHistories
        '
        Me.chkActivitiesBodyTextIncludePrivateHistories.Location = New System.Drawing.Point(120, 439)
        Me.chkActivitiesBodyTextIncludePrivateHistories.Name = "chkActivitiesBodyTextIncludePrivateHistories"
        Me.chkActivitiesBodyTextIncludePrivateHistories.Size = New System.Drawing.Size(447, 44)
        Me.chkActivitiesBodyTextIncludePrivateHistories.TabIndex = 306
        Me.chkActivitiesBodyTextIncludePrivateHistories.Text = "Include Private History/Notes"
        '
        'chkDisableCustomFieldsList
        '
        Me.chkDisableCustomFieldsList.AutoSize = True
        Me.chkDisableCustomFieldsList.Location = New System.Drawing.Point(120, 710)
        Me.chkDisableCustomFieldsList.Name = "chkDisableCustomFieldsList"
        Me.chkDisableCustomFieldsList.Size = New System.Drawing.Size(383, 36)
        Me.chkDisableCustomFieldsList.TabIndex = 305
        Me.chkDisableCustomFieldsList.Text = "Disable Custom Fields Text"
        Me.chkDisableCustomFieldsList.UseVisualStyleBackColor = True
        '
        'chkDisableContactDetails
        '
        Me.chkDisableContactDetails.AutoSize = True
        Me.chkDisableContactDetails.Location = New System.Drawing.Point(120, 532)
        Me.chkDisableContactDetails.Name = "chkDisableContactDetails"
        Me.chkDisableContactDetails.Size = New System.Drawing.Size(339, 36)
        Me.chkDisableContactDetails.TabIndex = 304
        Me.chkDisableContactDetails.Text = "Disable Contact Details"
        Me.chkDisableContactDetails.UseVisualStyleBackColor = True
        '
        'chkDisableSecondaryContactsList
        '
        Me.chkDisableSecondaryContactsList.AutoSize = True
        Me.chkDisableSecondaryContactsList.Location = New System.Drawing.Point(120, 576)
        Me.chkDisableSecondaryContactsList.Name = "chkDisableSecondaryContactsList"
        Me.chkDisableSecondaryContactsList.Size = New System.Drawing.Size(450, 36)
        Me.chkDisableSecondaryContactsList.TabIndex = 300
        Me.chkDisableSecondaryContactsList.Text = "Disable Secondary Contacts List"
        Me.chkDisableSecondaryContactsList.UseVisualStyleBackColor = True
        '
        'chkDisableSalesOppList
        '
        Me.chkDisableSalesOppList.AutoSize = True
        Me.chkDisableSalesOppList.Location = New System.Drawing.Point(120, 625)
        Me.chkDisableSalesOppList.Name = "chkDisableSalesOppList"
        Me.chkDisableSalesOppList.Size = New System.Drawing.Size(441, 36)
        Me.chkDisableSalesOppList.TabIndex = 301
        Me.chkDisableSalesOppList.Text = "Disable Sales Opportunities List"
        Me.chkDisableSalesOppList.UseVisualStyleBackColor = True
        '
        'chkDisableNotesHistoryList
        '
        Me.chkDisableNotesHistoryList.AutoSize = True
        Me.chkDisableNotesHistoryList.Location = New System.Drawing.Point(120, 664)
        Me.chkDisableNotesHistoryList.Name = "chkDisableNotesHistoryList"
        Me.chkDisableNotesHistoryList.Size = New System.Drawing.Size(367, 36)
        Me.chkDisableNotesHistoryList.TabIndex = 302
        Me.chkDisableNotesHistoryList.Text = "Disable Notes/History List"
        Me.chkDisableNotesHistoryList.UseVisualStyleBackColor = True
        '
        'Label106
        '
        Me.Label106.AutoSize = True
        Me.Label106.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label106.Location = New System.Drawing.Point(31, 491)
        Me.Label106.Name = "Label106"
        Me.Label106.Size = New System.Drawing.Size(284, 33)
        Me.Label106.TabIndex = 299
        Me.Label106.Text = "Multi-User Meetings"
        '
        'BuildActivitiesCustomField
        '
        Me.BuildActivitiesCustomField.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BuildActivitiesCustomField.Location = New System.Drawing.Point(1716, 814)
        Me.BuildActivitiesCustomField.Name = "BuildActivitiesCustomField"
        Me.BuildActivitiesCustomField.Size = New System.Drawing.Size(216, 57)
        Me.BuildActivitiesCustomField.TabIndex = 298
        Me.BuildActivitiesCustomField.Text = "Build/Modify"
        Me.BuildActivitiesCustomField.UseVisualStyleBackColor = True
        '
        'txtActivitiesCustomFieldsText
        '
        Me.txtActivitiesCustomFieldsText.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtActivitiesCustomFieldsText.Location = New System.Drawing.Point(824, 129)
        Me.txtActivitiesCustomFieldsText.Multiline = True
        Me.txtActivitiesCustomFieldsText.Name = "txtActivitiesCustomFieldsText"
        Me.txtActivitiesCustomFieldsText.ReadOnly = True
        Me.txtActivitiesCustomFieldsText.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtActivitiesCustomFieldsText.Size = New System.Drawing.Size(1344, 672)
        Me.txtActivitiesCustomFieldsText.TabIndex = 297
        '
        'chkActivitiesBodyTextContactDetails
        '
        Me.chkActivitiesBodyTextContactDetails.AutoSize = True
        Me.chkActivitiesBodyTextContactDetails.Location = New System.Drawing.Point(120, 52)
        Me.chkActivitiesBodyTextContactDetails.Name = "chkActivitiesBodyTextContactDetails"
        Me.chkActivitiesBodyTextContactDetails.Size = New System.Drawing.Size(332, 36)
        Me.chkActivitiesBodyTextContactDetails.TabIndex = 271
        Me.chkActivitiesBodyTextContactDetails.Text = "Enable Contact Details"
        Me.chkActivitiesBodyTextContactDetails.UseVisualStyleBackColor = True
        '
        'chkActivitiesBodyTextSecondary
        '
        Me.chkActivitiesBodyTextSecondary.AutoSize = True
        Me.chkActivitiesBodyTextSecondary.Location = New System.Drawing.Point(120, 103)
        Me.chkActivitiesBodyTextSecondary.Name = "chkActivitiesBodyTextSecondary"
        Me.chkActivitiesBodyTextSecondary.Size = New System.Drawing.Size(443, 36)
        Me.chkActivitiesBodyTextSecondary.TabIndex = 266
        Me.chkActivitiesBodyTextSecondary.Text = "Enable Secondary Contacts List"
        Me.chkActivitiesBodyTextSecondary.UseVisualStyleBackColor = True
        '
        'chkActivitiesBodyTextFieldsList
        '
        Me.chkActivitiesBodyTextFieldsList.AutoSize = True
        Me.chkActivitiesBodyTextFieldsList.Location = New System.Drawing.Point(824, 72)
        Me.chkActivitiesBodyTextFieldsList.Name = "chkActivitiesBodyTextFieldsList"
        Me.chkActivitiesBodyTextFieldsList.Size = New System.Drawing.Size(376, 36)
        Me.chkActivitiesBodyTextFieldsList.TabIndex = 270
        Me.chkActivitiesBodyTextFieldsList.Text = "Enable Custom Fields Text"
        Me.chkActivitiesBodyTextFieldsList.UseVisualStyleBackColor = True
        '
        'chkActivitiesBodyTextSales
        '
        Me.chkActivitiesBodyTextSales.AutoSize = True
        Me.chkActivitiesBodyTextSales.Location = New System.Drawing.Point(120, 150)
        Me.chkActivitiesBodyTextSales.Name = "chkActivitiesBodyTextSales"
        Me.chkActivitiesBodyTextSales.Size = New System.Drawing.Size(434, 36)
        Me.chkActivitiesBodyTextSales.TabIndex = 267
        Me.chkActivitiesBodyTextSales.Text = "Enable Sales Opportunities List"
        Me.chkActivitiesBodyTextSales.UseVisualStyleBackColor = True
        '
        'chkActivitiesBodyTextHistory
        '
        Me.chkActivitiesBodyTextHistory.AutoSize = True
        Me.chkActivitiesBodyTextHistory.Location = New System.Drawing.Point(120, 266)
        Me.chkActivitiesBodyTextHistory.Name = "chkActivitiesBodyTextHistory"
        Me.chkActivitiesBodyTextHistory.Size = New System.Drawing.Size(281, 36)
        Me.chkActivitiesBodyTextHistory.TabIndex = 269
        Me.chkActivitiesBodyTextHistory.Text = "Enable History List"
        Me.chkActivitiesBodyTextHistory.UseVisualStyleBackColor = True
        '
        'chkActivitiesBodyTextNotes
        '
        Me.chkActivitiesBodyTextNotes.AutoSize = True
        Me.chkActivitiesBodyTextNotes.Location = New System.Drawing.Point(120, 207)
        Me.chkActivitiesBodyTextNotes.Name = "chkActivitiesBodyTextNotes"
        Me.chkActivitiesBodyTextNotes.Size = New System.Drawing.Size(267, 36)
        Me.chkActivitiesBodyTextNotes.TabIndex = 268
        Me.chkActivitiesBodyTextNotes.Text = "Enable Notes List"
        Me.chkActivitiesBodyTextNotes.UseVisualStyleBackColor = True
        '
        'chkActivitiesBodyTextEnable
        '
        Me.chkActivitiesBodyTextEnable.AutoSize = True
        Me.chkActivitiesBodyTextEnable.Location = New System.Drawing.Point(8, 8)
        Me.chkActivitiesBodyTextEnable.Name = "chkActivitiesBodyTextEnable"
        Me.chkActivitiesBodyTextEnable.Size = New System.Drawing.Size(893, 36)
        Me.chkActivitiesBodyTextEnable.TabIndex = 265
        Me.chkActivitiesBodyTextEnable.Text = "Enable Conversion of Contact Related Data To The Activity Body Text"
        Me.chkActivitiesBodyTextEnable.UseVisualStyleBackColor = True
        '
        'dActivitiesBodyTextDateFilter
        '
        Me.dActivitiesBodyTextDateFilter.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dActivitiesBodyTextDateFilter.Location = New System.Drawing.Point(504, 318)
        Me.dActivitiesBodyTextDateFilter.Name = "dActivitiesBodyTextDateFilter"
        Me.dActivitiesBodyTextDateFilter.Size = New System.Drawing.Size(227, 38)
        Me.dActivitiesBodyTextDateFilter.TabIndex = 264
        '
        'chkActivitiesBodyTextDateFilter
        '
        Me.chkActivitiesBodyTextDateFilter.AutoSize = True
        Me.chkActivitiesBodyTextDateFilter.Location = New System.Drawing.Point(120, 323)
        Me.chkActivitiesBodyTextDateFilter.Name = "chkActivitiesBodyTextDateFilter"
        Me.chkActivitiesBodyTextDateFilter.Size = New System.Drawing.Size(352, 36)
        Me.chkActivitiesBodyTextDateFilter.TabIndex = 263
        Me.chkActivitiesBodyTextDateFilter.Text = "Notes/History Date Filter"
        Me.chkActivitiesBodyTextDateFilter.UseVisualStyleBackColor = True
        '
        'txtActivitiesBodyTextMax
        '
        Me.txtActivitiesBodyTextMax.BackColor = System.Drawing.SystemColors.Window
        Me.txtActivitiesBodyTextMax.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtActivitiesBodyTextMax.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtActivitiesBodyTextMax.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtActivitiesBodyTextMax.Location = New System.Drawing.Point(595, 377)
        Me.txtActivitiesBodyTextMax.MaxLength = 0
        Me.txtActivitiesBodyTextMax.Name = "txtActivitiesBodyTextMax"
        Me.txtActivitiesBodyTextMax.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtActivitiesBodyTextMax.Size = New System.Drawing.Size(136, 38)
        Me.txtActivitiesBodyTextMax.TabIndex = 260
        Me.txtActivitiesBodyTextMax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label35
        '
        Me.Label35.BackColor = System.Drawing.Color.Transparent
        Me.Label35.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label35.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label35.Location = New System.Drawing.Point(153, 372)
        Me.Label35.Name = "Label35"
        Me.Label35.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label35.Size = New System.Drawing.Size(375, 80)
        Me.Label35.TabIndex = 261
        Me.Label35.Text = "Maximum Size of Body Text Per Contact (in Kbytes)"
        '
        'TabPage16
        '
        Me.TabPage16.Controls.Add(Me.Label79)
        Me.TabPage16.Controls.Add(Me.chkDuplicateCheckingDisabled)
        Me.TabPage16.Controls.Add(Me.Label73)
        Me.TabPage16.Controls.Add(Me.Label72)
        Me.TabPage16.Controls.Add(Me.txtUserCalendarForm)
        Me.TabPage16.Controls.Add(Me.txtUserTasksForm)
        Me.TabPage16.Controls.Add(Me.Label39)
        Me.TabPage16.Controls.Add(Me.Label24)
        Me.TabPage16.Controls.Add(Me.txtUserContactForm)
        Me.TabPage16.Controls.Add(Me.Label38)
        Me.TabPage16.Location = New System.Drawing.Point(10, 49)
        Me.TabPage16.Name = "TabPage16"
        Me.TabPage16.Size = New System.Drawing.Size(2465, 1093)
        Me.TabPage16.TabIndex = 7
        Me.TabPage16.Text = "Forms/Duplicates"
        Me.TabPage16.UseVisualStyleBackColor = True
        '
        'Label79
        '
        Me.Label79.AutoSize = True
        Me.Label79.Location = New System.Drawing.Point(133, 416)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(1210, 160)
        Me.Label79.TabIndex = 246
        Me.Label79.Text = resources.GetString("Label79.Text")
        '
        'chkDuplicateCheckingDisabled
        '
        Me.chkDuplicateCheckingDisabled.AutoSize = True
        Me.chkDuplicateCheckingDisabled.Location = New System.Drawing.Point(86, 367)
        Me.chkDuplicateCheckingDisabled.Name = "chkDuplicateCheckingDisabled"
        Me.chkDuplicateCheckingDisabled.Size = New System.Drawing.Size(583, 36)
        Me.chkDuplicateCheckingDisabled.TabIndex = 245
        Me.chkDuplicateCheckingDisabled.Text = "Disable Act! and Outlook Dulicate Checking"
        Me.chkDuplicateCheckingDisabled.UseVisualStyleBackColor = True
        '
        'Label73
        '
        Me.Label73.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label73.Location = New System.Drawing.Point(8, 313)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(754, 46)
        Me.Label73.TabIndex = 244
        Me.Label73.Text = "Act! and Outlook Duplicate Checking"
        '
        'Label72
        '
        Me.Label72.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label72.Location = New System.Drawing.Point(8, 52)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(457, 38)
        Me.Label72.TabIndex = 243
        Me.Label72.Text = "Outlook Folders Forms"
        '
        'txtUserCalendarForm
        '
        Me.txtUserCalendarForm.AcceptsReturn = True
        Me.txtUserCalendarForm.BackColor = System.Drawing.SystemColors.Window
        Me.txtUserCalendarForm.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUserCalendarForm.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUserCalendarForm.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUserCalendarForm.Location = New System.Drawing.Point(364, 163)
        Me.txtUserCalendarForm.MaxLength = 0
        Me.txtUserCalendarForm.Name = "txtUserCalendarForm"
        Me.txtUserCalendarForm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUserCalendarForm.Size = New System.Drawing.Size(333, 38)
        Me.txtUserCalendarForm.TabIndex = 146
        '
        'txtUserTasksForm
        '
        Me.txtUserTasksForm.AcceptsReturn = True
        Me.txtUserTasksForm.BackColor = System.Drawing.SystemColors.Window
        Me.txtUserTasksForm.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUserTasksForm.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUserTasksForm.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUserTasksForm.Location = New System.Drawing.Point(364, 220)
        Me.txtUserTasksForm.MaxLength = 0
        Me.txtUserTasksForm.Name = "txtUserTasksForm"
        Me.txtUserTasksForm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUserTasksForm.Size = New System.Drawing.Size(333, 38)
        Me.txtUserTasksForm.TabIndex = 147
        '
        'Label39
        '
        Me.Label39.BackColor = System.Drawing.Color.Transparent
        Me.Label39.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label39.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label39.Location = New System.Drawing.Point(73, 163)
        Me.Label39.Name = "Label39"
        Me.Label39.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label39.Size = New System.Drawing.Size(229, 36)
        Me.Label39.TabIndex = 148
        Me.Label39.Text = "Calendar"
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label24.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label24.Location = New System.Drawing.Point(73, 220)
        Me.Label24.Name = "Label24"
        Me.Label24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label24.Size = New System.Drawing.Size(229, 36)
        Me.Label24.TabIndex = 147
        Me.Label24.Text = "Tasks"
        '
        'txtUserContactForm
        '
        Me.txtUserContactForm.AcceptsReturn = True
        Me.txtUserContactForm.BackColor = System.Drawing.SystemColors.Window
        Me.txtUserContactForm.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUserContactForm.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUserContactForm.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUserContactForm.Location = New System.Drawing.Point(364, 106)
        Me.txtUserContactForm.MaxLength = 0
        Me.txtUserContactForm.Name = "txtUserContactForm"
        Me.txtUserContactForm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUserContactForm.Size = New System.Drawing.Size(333, 38)
        Me.txtUserContactForm.TabIndex = 145
        '
        'Label38
        '
        Me.Label38.BackColor = System.Drawing.Color.Transparent
        Me.Label38.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label38.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label38.Location = New System.Drawing.Point(73, 106)
        Me.Label38.Name = "Label38"
        Me.Label38.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label38.Size = New System.Drawing.Size(229, 49)
        Me.Label38.TabIndex = 146
        Me.Label38.Text = "Contact"
        '
        'TabPage17
        '
        Me.TabPage17.Controls.Add(Me.TextBox4)
        Me.TabPage17.Controls.Add(Me.TabControl3)
        Me.TabPage17.Location = New System.Drawing.Point(10, 49)
        Me.TabPage17.Name = "TabPage17"
        Me.TabPage17.Size = New System.Drawing.Size(2465, 1093)
        Me.TabPage17.TabIndex = 9
        Me.TabPage17.Text = "Synchronize"
        Me.TabPage17.UseVisualStyleBackColor = True
        '
        'TextBox4
        '
        Me.TextBox4.AcceptsReturn = True
        Me.TextBox4.BackColor = System.Drawing.Color.Blue
        Me.TextBox4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox4.ForeColor = System.Drawing.Color.White
        Me.TextBox4.Location = New System.Drawing.Point(8, 726)
        Me.TextBox4.Multiline = True
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(1552, 129)
        Me.TextBox4.TabIndex = 243
        Me.TextBox4.Text = "Updates from Outlook to Act! may require a restart of Act!." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "If you don't see an update in Act!, restart it so th" &
    "at all the tables are refreshed." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Enjoy!!!"
        Me.TextBox4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TabControl3
        '
        Me.TabControl3.Controls.Add(Me.TabPage12)
        Me.TabControl3.Controls.Add(Me.TabPage14)
        Me.TabControl3.Controls.Add(Me.TabPage19)
        Me.TabControl3.Controls.Add(Me.TabPage18)
        Me.TabControl3.Location = New System.Drawing.Point(0, 0)
        Me.TabControl3.Name = "TabControl3"
        Me.TabControl3.SelectedIndex = 0
        Me.TabControl3.Size = New System.Drawing.Size(1994, 723)
        Me.TabControl3.TabIndex = 21
        '
        'TabPage12
        '
        Me.TabPage12.Controls.Add(Me.lblLimitedType)
        Me.TabPage12.Controls.Add(Me.lblLimitedName)
        Me.TabPage12.Controls.Add(Me.txtLimitedType)
        Me.TabPage12.Controls.Add(Me.txtSyncLimitedAccessID)
        Me.TabPage12.Controls.Add(Me.btnSelectLimitedAccess)
        Me.TabPage12.Controls.Add(Me.txtSyncContactCreateLimitedAccess)
        Me.TabPage12.Controls.Add(Me.ComboContactNewPrivacySetting)
        Me.TabPage12.Controls.Add(Me.Label124)
        Me.TabPage12.Controls.Add(Me.Label30)
        Me.TabPage12.Controls.Add(Me.btnACTOutlookContactsSync)
        Me.TabPage12.Controls.Add(Me.btnOutlook2ACTContacts)
        Me.TabPage12.Controls.Add(Me.btnACT2OutlookContacts)
        Me.TabPage12.Controls.Add(Me.chkContactsUpdateACTToOutlook)
        Me.TabPage12.Controls.Add(Me.Label3)
        Me.TabPage12.Controls.Add(Me.ComboContactDominantDB)
        Me.TabPage12.Controls.Add(Me.chkContactsAddNewACTToOutlook)
        Me.TabPage12.Controls.Add(Me.ChkUpdateACTContactsFromOutlook)
        Me.TabPage12.Controls.Add(Me.chkRemoveOutlookWhenDelInACT)
        Me.TabPage12.Controls.Add(Me.chkRemoveACTWhenDelInOutlook)
        Me.TabPage12.Controls.Add(Me.chkAddNewOutlookToACT)
        Me.TabPage12.Controls.Add(Me.CheckBox1)
        Me.TabPage12.Controls.Add(Me.Label26)
        Me.TabPage12.Location = New System.Drawing.Point(10, 49)
        Me.TabPage12.Name = "TabPage12"
        Me.TabPage12.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage12.Size = New System.Drawing.Size(1974, 664)
        Me.TabPage12.TabIndex = 0
        Me.TabPage12.Text = "Contacts"
        Me.TabPage12.UseVisualStyleBackColor = True
        '
        'lblLimitedType
        '
        Me.lblLimitedType.AutoSize = True
        Me.lblLimitedType.Location = New System.Drawing.Point(627, 444)
        Me.lblLimitedType.Name = "lblLimitedType"
        Me.lblLimitedType.Size = New System.Drawing.Size(74, 32)
        Me.lblLimitedType.TabIndex = 201
        Me.lblLimitedType.Text = "Type"
        '
        'lblLimitedName
        '
        Me.lblLimitedName.AutoSize = True
        Me.lblLimitedName.Location = New System.Drawing.Point(62, 444)
        Me.lblLimitedName.Name = "lblLimitedName"
        Me.lblLimitedName.Size = New System.Drawing.Size(336, 32)
        Me.lblLimitedName.TabIndex = 200
        Me.lblLimitedName.Text = "Limited Access User/Team"
        '
        'txtLimitedType
        '
        Me.txtLimitedType.Location = New System.Drawing.Point(598, 486)
        Me.txtLimitedType.Name = "txtLimitedType"
        Me.txtLimitedType.ReadOnly = True
        Me.txtLimitedType.Size = New System.Drawing.Size(185, 38)
        Me.txtLimitedType.TabIndex = 199
        '
        'txtSyncLimitedAccessID
        '
        Me.txtSyncLimitedAccessID.Location = New System.Drawing.Point(1287, 491)
        Me.txtSyncLimitedAccessID.Name = "txtSyncLimitedAccessID"
        Me.txtSyncLimitedAccessID.Size = New System.Drawing.Size(104, 38)
        Me.txtSyncLimitedAccessID.TabIndex = 198
        Me.txtSyncLimitedAccessID.Visible = False
        '
        'btnSelectLimitedAccess
        '
        Me.btnSelectLimitedAccess.BackColor = System.Drawing.SystemColors.Control
        Me.btnSelectLimitedAccess.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnSelectLimitedAccess.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelectLimitedAccess.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSelectLimitedAccess.Location = New System.Drawing.Point(798, 491)
        Me.btnSelectLimitedAccess.Name = "btnSelectLimitedAccess"
        Me.btnSelectLimitedAccess.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnSelectLimitedAccess.Size = New System.Drawing.Size(338, 49)
        Me.btnSelectLimitedAccess.TabIndex = 51
        Me.btnSelectLimitedAccess.Text = "Select Limited Access"
        Me.btnSelectLimitedAccess.UseVisualStyleBackColor = False
        '
        'txtSyncContactCreateLimitedAccess
        '
        Me.txtSyncContactCreateLimitedAccess.Location = New System.Drawing.Point(65, 486)
        Me.txtSyncContactCreateLimitedAccess.Name = "txtSyncContactCreateLimitedAccess"
        Me.txtSyncContactCreateLimitedAccess.ReadOnly = True
        Me.txtSyncContactCreateLimitedAccess.Size = New System.Drawing.Size(447, 38)
        Me.txtSyncContactCreateLimitedAccess.TabIndex = 49
        '
        'ComboContactNewPrivacySetting
        '
        Me.ComboContactNewPrivacySetting.FormattingEnabled = True
        Me.ComboContactNewPrivacySetting.Items.AddRange(New Object() {"Public", "Private", "Limited Access"})
        Me.ComboContactNewPrivacySetting.Location = New System.Drawing.Point(16, 380)
        Me.ComboContactNewPrivacySetting.Name = "ComboContactNewPrivacySetting"
        Me.ComboContactNewPrivacySetting.Size = New System.Drawing.Size(392, 40)
        Me.ComboContactNewPrivacySetting.TabIndex = 48
        '
        'Label124
        '
        Me.Label124.AutoSize = True
        Me.Label124.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label124.Location = New System.Drawing.Point(-8, 338)
        Me.Label124.Name = "Label124"
        Me.Label124.Size = New System.Drawing.Size(694, 33)
        Me.Label124.TabIndex = 47
        Me.Label124.Text = "Privacy Settings when creating a New Act! Contact"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(1128, 160)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(290, 33)
        Me.Label30.TabIndex = 46
        Me.Label30.Text = "Quick Setup Buttons"
        '
        'btnACTOutlookContactsSync
        '
        Me.btnACTOutlookContactsSync.Location = New System.Drawing.Point(1136, 307)
        Me.btnACTOutlookContactsSync.Name = "btnACTOutlookContactsSync"
        Me.btnACTOutlookContactsSync.Size = New System.Drawing.Size(406, 60)
        Me.btnACTOutlookContactsSync.TabIndex = 45
        Me.btnACTOutlookContactsSync.Text = "ACT<->Outlook: Full Sync"
        Me.btnACTOutlookContactsSync.UseVisualStyleBackColor = True
        '
        'btnOutlook2ACTContacts
        '
        Me.btnOutlook2ACTContacts.Location = New System.Drawing.Point(1136, 256)
        Me.btnOutlook2ACTContacts.Name = "btnOutlook2ACTContacts"
        Me.btnOutlook2ACTContacts.Size = New System.Drawing.Size(406, 59)
        Me.btnOutlook2ACTContacts.TabIndex = 44
        Me.btnOutlook2ACTContacts.Text = "Outlook->Act!: One way"
        Me.btnOutlook2ACTContacts.UseVisualStyleBackColor = True
        '
        'btnACT2OutlookContacts
        '
        Me.btnACT2OutlookContacts.Location = New System.Drawing.Point(1136, 204)
        Me.btnACT2OutlookContacts.Name = "btnACT2OutlookContacts"
        Me.btnACT2OutlookContacts.Size = New System.Drawing.Size(406, 57)
        Me.btnACT2OutlookContacts.TabIndex = 43
        Me.btnACT2OutlookContacts.Text = "ACT->Outlook: One way"
        Me.btnACT2OutlookContacts.UseVisualStyleBackColor = True
        '
        'chkContactsUpdateACTToOutlook
        '
        Me.chkContactsUpdateACTToOutlook.AutoSize = True
        Me.chkContactsUpdateACTToOutlook.Location = New System.Drawing.Point(5, 160)
        Me.chkContactsUpdateACTToOutlook.Name = "chkContactsUpdateACTToOutlook"
        Me.chkContactsUpdateACTToOutlook.Size = New System.Drawing.Size(475, 36)
        Me.chkContactsUpdateACTToOutlook.TabIndex = 42
        Me.chkContactsUpdateACTToOutlook.Text = "Update Outlook Contacts from Act!"
        Me.chkContactsUpdateACTToOutlook.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(593, 34)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(278, 33)
        Me.Label3.TabIndex = 41
        Me.Label3.Text = "Dominant Database"
        '
        'ComboContactDominantDB
        '
        Me.ComboContactDominantDB.FormattingEnabled = True
        Me.ComboContactDominantDB.Items.AddRange(New Object() {"Act! Database is dominant for Contact synchronization", "Outlook Database is dominant for Contact synchronization"})
        Me.ComboContactDominantDB.Location = New System.Drawing.Point(634, 80)
        Me.ComboContactDominantDB.Name = "ComboContactDominantDB"
        Me.ComboContactDominantDB.Size = New System.Drawing.Size(908, 40)
        Me.ComboContactDominantDB.TabIndex = 40
        '
        'chkContactsAddNewACTToOutlook
        '
        Me.chkContactsAddNewACTToOutlook.AutoSize = True
        Me.chkContactsAddNewACTToOutlook.Location = New System.Drawing.Point(8, 116)
        Me.chkContactsAddNewACTToOutlook.Name = "chkContactsAddNewACTToOutlook"
        Me.chkContactsAddNewACTToOutlook.Size = New System.Drawing.Size(467, 36)
        Me.chkContactsAddNewACTToOutlook.TabIndex = 39
        Me.chkContactsAddNewACTToOutlook.Text = "Add New Act! Contacts to Outlook"
        Me.chkContactsAddNewACTToOutlook.UseVisualStyleBackColor = True
        '
        'ChkUpdateACTContactsFromOutlook
        '
        Me.ChkUpdateACTContactsFromOutlook.AutoSize = True
        Me.ChkUpdateACTContactsFromOutlook.Location = New System.Drawing.Point(5, 204)
        Me.ChkUpdateACTContactsFromOutlook.Name = "ChkUpdateACTContactsFromOutlook"
        Me.ChkUpdateACTContactsFromOutlook.Size = New System.Drawing.Size(475, 36)
        Me.ChkUpdateACTContactsFromOutlook.TabIndex = 36
        Me.ChkUpdateACTContactsFromOutlook.Text = "Update Act! Contacts from Outlook"
        Me.ChkUpdateACTContactsFromOutlook.UseVisualStyleBackColor = True
        '
        'chkRemoveOutlookWhenDelInACT
        '
        Me.chkRemoveOutlookWhenDelInACT.AutoSize = True
        Me.chkRemoveOutlookWhenDelInACT.Location = New System.Drawing.Point(5, 245)
        Me.chkRemoveOutlookWhenDelInACT.Name = "chkRemoveOutlookWhenDelInACT"
        Me.chkRemoveOutlookWhenDelInACT.Size = New System.Drawing.Size(640, 36)
        Me.chkRemoveOutlookWhenDelInACT.TabIndex = 25
        Me.chkRemoveOutlookWhenDelInACT.Text = "Remove Outlook Contacts when removed in Act!"
        Me.chkRemoveOutlookWhenDelInACT.UseVisualStyleBackColor = True
        '
        'chkRemoveACTWhenDelInOutlook
        '
        Me.chkRemoveACTWhenDelInOutlook.AutoSize = True
        Me.chkRemoveACTWhenDelInOutlook.Location = New System.Drawing.Point(5, 289)
        Me.chkRemoveACTWhenDelInOutlook.Name = "chkRemoveACTWhenDelInOutlook"
        Me.chkRemoveACTWhenDelInOutlook.Size = New System.Drawing.Size(646, 36)
        Me.chkRemoveACTWhenDelInOutlook.TabIndex = 24
        Me.chkRemoveACTWhenDelInOutlook.Text = "Remove Act! Contact When Removed in Outlook"
        Me.chkRemoveACTWhenDelInOutlook.UseVisualStyleBackColor = True
        '
        'chkAddNewOutlookToACT
        '
        Me.chkAddNewOutlookToACT.AutoSize = True
        Me.chkAddNewOutlookToACT.Location = New System.Drawing.Point(8, 75)
        Me.chkAddNewOutlookToACT.Name = "chkAddNewOutlookToACT"
        Me.chkAddNewOutlookToACT.Size = New System.Drawing.Size(467, 36)
        Me.chkAddNewOutlookToACT.TabIndex = 23
        Me.chkAddNewOutlookToACT.Text = "Add New Outlook Contacts to Act!"
        Me.chkAddNewOutlookToACT.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(-18, -65)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(527, 36)
        Me.CheckBox1.TabIndex = 22
        Me.CheckBox1.Text = "Update Act! Contact Data from Outlook"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(5, 31)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(458, 33)
        Me.Label26.TabIndex = 20
        Me.Label26.Text = "Contact Synchronization Options"
        '
        'TabPage14
        '
        Me.TabPage14.Controls.Add(Me.chkSyncCalendarDoNOTAddOutlookWithNoRecipients)
        Me.TabPage14.Controls.Add(Me.Label133)
        Me.TabPage14.Controls.Add(Me.ComboCalendarNewPrivacy)
        Me.TabPage14.Controls.Add(Me.Label126)
        Me.TabPage14.Controls.Add(Me.chkCalendarCreateContactIfNotFound)
        Me.TabPage14.Controls.Add(Me.Label45)
        Me.TabPage14.Controls.Add(Me.Button22)
        Me.TabPage14.Controls.Add(Me.Button23)
        Me.TabPage14.Controls.Add(Me.Button24)
        Me.TabPage14.Controls.Add(Me.chkCalendarUpdateOutlookFromACT)
        Me.TabPage14.Controls.Add(Me.Label17)
        Me.TabPage14.Controls.Add(Me.ComboCalendarDominantDB)
        Me.TabPage14.Controls.Add(Me.chkActivitiesAddNewACTToOutlook)
        Me.TabPage14.Controls.Add(Me.chkUpdateACTActivitiesFromOutlook)
        Me.TabPage14.Controls.Add(Me.chkActivitiesOutlookRemoveWhenDelInACT)
        Me.TabPage14.Controls.Add(Me.chkActivitiesRemoveInACTWhenDelInOutlook)
        Me.TabPage14.Controls.Add(Me.chkActivitiesOutlookAddToACT)
        Me.TabPage14.Controls.Add(Me.Label27)
        Me.TabPage14.Location = New System.Drawing.Point(10, 49)
        Me.TabPage14.Name = "TabPage14"
        Me.TabPage14.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage14.Size = New System.Drawing.Size(1974, 664)
        Me.TabPage14.TabIndex = 1
        Me.TabPage14.Text = "Calendar"
        Me.TabPage14.UseVisualStyleBackColor = True
        '
        'chkSyncCalendarDoNOTAddOutlookWithNoRecipients
        '
        Me.chkSyncCalendarDoNOTAddOutlookWithNoRecipients.AutoSize = True
        Me.chkSyncCalendarDoNOTAddOutlookWithNoRecipients.Location = New System.Drawing.Point(10, 522)
        Me.chkSyncCalendarDoNOTAddOutlookWithNoRecipients.Name = "chkSyncCalendarDoNOTAddOutlookWithNoRecipients"
        Me.chkSyncCalendarDoNOTAddOutlookWithNoRecipients.Size = New System.Drawing.Size(758, 36)
        Me.chkSyncCalendarDoNOTAddOutlookWithNoRecipients.TabIndex = 55
        Me.chkSyncCalendarDoNOTAddOutlookWithNoRecipients.Text = "Do NOT add No Recipient Outlook Calendar Items to Act! "
        Me.chkSyncCalendarDoNOTAddOutlookWithNoRecipients.UseVisualStyleBackColor = True
        '
        'Label133
        '
        Me.Label133.AutoSize = True
        Me.Label133.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label133.Location = New System.Drawing.Point(-3, 483)
        Me.Label133.Name = "Label133"
        Me.Label133.Size = New System.Drawing.Size(604, 33)
        Me.Label133.TabIndex = 54
        Me.Label133.Text = "Outlook to Act! Calendar Addition Exception"
        '
        'ComboCalendarNewPrivacy
        '
        Me.ComboCalendarNewPrivacy.FormattingEnabled = True
        Me.ComboCalendarNewPrivacy.Items.AddRange(New Object() {"Public", "Private", "Public, Only Create if Contact Match", "Private, Only Create if Contact Match"})
        Me.ComboCalendarNewPrivacy.Location = New System.Drawing.Point(23, 421)
        Me.ComboCalendarNewPrivacy.Name = "ComboCalendarNewPrivacy"
        Me.ComboCalendarNewPrivacy.Size = New System.Drawing.Size(653, 40)
        Me.ComboCalendarNewPrivacy.TabIndex = 53
        '
        'Label126
        '
        Me.Label126.AutoSize = True
        Me.Label126.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label126.Location = New System.Drawing.Point(0, 382)
        Me.Label126.Name = "Label126"
        Me.Label126.Size = New System.Drawing.Size(794, 33)
        Me.Label126.TabIndex = 52
        Me.Label126.Text = "Privacy Settings when creating New Act! Calendar Activity"
        '
        'chkCalendarCreateContactIfNotFound
        '
        Me.chkCalendarCreateContactIfNotFound.AutoSize = True
        Me.chkCalendarCreateContactIfNotFound.Location = New System.Drawing.Point(36, 116)
        Me.chkCalendarCreateContactIfNotFound.Name = "chkCalendarCreateContactIfNotFound"
        Me.chkCalendarCreateContactIfNotFound.Size = New System.Drawing.Size(466, 36)
        Me.chkCalendarCreateContactIfNotFound.TabIndex = 51
        Me.chkCalendarCreateContactIfNotFound.Text = "Create New Contact if Unmatched"
        Me.chkCalendarCreateContactIfNotFound.UseVisualStyleBackColor = True
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label45.Location = New System.Drawing.Point(1123, 160)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(204, 33)
        Me.Label45.TabIndex = 50
        Me.Label45.Text = "Quick Buttons"
        '
        'Button22
        '
        Me.Button22.Location = New System.Drawing.Point(1131, 307)
        Me.Button22.Name = "Button22"
        Me.Button22.Size = New System.Drawing.Size(406, 60)
        Me.Button22.TabIndex = 49
        Me.Button22.Text = "ACT<->Outlook: Full Sync"
        Me.Button22.UseVisualStyleBackColor = True
        '
        'Button23
        '
        Me.Button23.Location = New System.Drawing.Point(1131, 256)
        Me.Button23.Name = "Button23"
        Me.Button23.Size = New System.Drawing.Size(406, 59)
        Me.Button23.TabIndex = 48
        Me.Button23.Text = "Outlook->Act!: One way"
        Me.Button23.UseVisualStyleBackColor = True
        '
        'Button24
        '
        Me.Button24.Location = New System.Drawing.Point(1131, 204)
        Me.Button24.Name = "Button24"
        Me.Button24.Size = New System.Drawing.Size(406, 57)
        Me.Button24.TabIndex = 47
        Me.Button24.Text = "ACT->Outlook: One way"
        Me.Button24.UseVisualStyleBackColor = True
        '
        'chkCalendarUpdateOutlookFromACT
        '
        Me.chkCalendarUpdateOutlookFromACT.AutoSize = True
        Me.chkCalendarUpdateOutlookFromACT.Location = New System.Drawing.Point(8, 204)
        Me.chkCalendarUpdateOutlookFromACT.Name = "chkCalendarUpdateOutlookFromACT"
        Me.chkCalendarUpdateOutlookFromACT.Size = New System.Drawing.Size(484, 36)
        Me.chkCalendarUpdateOutlookFromACT.TabIndex = 44
        Me.chkCalendarUpdateOutlookFromACT.Text = "Update Outlook Calendar from Act! "
        Me.chkCalendarUpdateOutlookFromACT.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(582, 34)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(278, 33)
        Me.Label17.TabIndex = 43
        Me.Label17.Text = "Dominant Database"
        '
        'ComboCalendarDominantDB
        '
        Me.ComboCalendarDominantDB.FormattingEnabled = True
        Me.ComboCalendarDominantDB.Items.AddRange(New Object() {"Act! Database is dominant for Calendar synchronization", "Outlook Database is dominant for Calendar synchronization"})
        Me.ComboCalendarDominantDB.Location = New System.Drawing.Point(629, 80)
        Me.ComboCalendarDominantDB.Name = "ComboCalendarDominantDB"
        Me.ComboCalendarDominantDB.Size = New System.Drawing.Size(908, 40)
        Me.ComboCalendarDominantDB.TabIndex = 42
        '
        'chkActivitiesAddNewACTToOutlook
        '
        Me.chkActivitiesAddNewACTToOutlook.AutoSize = True
        Me.chkActivitiesAddNewACTToOutlook.Location = New System.Drawing.Point(10, 160)
        Me.chkActivitiesAddNewACTToOutlook.Name = "chkActivitiesAddNewACTToOutlook"
        Me.chkActivitiesAddNewACTToOutlook.Size = New System.Drawing.Size(543, 36)
        Me.chkActivitiesAddNewACTToOutlook.TabIndex = 20
        Me.chkActivitiesAddNewACTToOutlook.Text = "Add New Act! Calendar Items to Outlook"
        Me.chkActivitiesAddNewACTToOutlook.UseVisualStyleBackColor = True
        '
        'chkUpdateACTActivitiesFromOutlook
        '
        Me.chkUpdateACTActivitiesFromOutlook.AutoSize = True
        Me.chkUpdateACTActivitiesFromOutlook.Location = New System.Drawing.Point(8, 245)
        Me.chkUpdateACTActivitiesFromOutlook.Name = "chkUpdateACTActivitiesFromOutlook"
        Me.chkUpdateACTActivitiesFromOutlook.Size = New System.Drawing.Size(486, 36)
        Me.chkUpdateACTActivitiesFromOutlook.TabIndex = 19
        Me.chkUpdateACTActivitiesFromOutlook.Text = "Update Act! Calendar From Outlook"
        Me.chkUpdateACTActivitiesFromOutlook.UseVisualStyleBackColor = True
        '
        'chkActivitiesOutlookRemoveWhenDelInACT
        '
        Me.chkActivitiesOutlookRemoveWhenDelInACT.AutoSize = True
        Me.chkActivitiesOutlookRemoveWhenDelInACT.Location = New System.Drawing.Point(8, 289)
        Me.chkActivitiesOutlookRemoveWhenDelInACT.Name = "chkActivitiesOutlookRemoveWhenDelInACT"
        Me.chkActivitiesOutlookRemoveWhenDelInACT.Size = New System.Drawing.Size(631, 36)
        Me.chkActivitiesOutlookRemoveWhenDelInACT.TabIndex = 14
        Me.chkActivitiesOutlookRemoveWhenDelInACT.Text = "Remove Outlook Calendar when Deleted in Act!"
        Me.chkActivitiesOutlookRemoveWhenDelInACT.UseVisualStyleBackColor = True
        '
        'chkActivitiesRemoveInACTWhenDelInOutlook
        '
        Me.chkActivitiesRemoveInACTWhenDelInOutlook.AutoSize = True
        Me.chkActivitiesRemoveInACTWhenDelInOutlook.Location = New System.Drawing.Point(8, 331)
        Me.chkActivitiesRemoveInACTWhenDelInOutlook.Name = "chkActivitiesRemoveInACTWhenDelInOutlook"
        Me.chkActivitiesRemoveInACTWhenDelInOutlook.Size = New System.Drawing.Size(631, 36)
        Me.chkActivitiesRemoveInACTWhenDelInOutlook.TabIndex = 13
        Me.chkActivitiesRemoveInACTWhenDelInOutlook.Text = "Remove Act! Calendar when Deleted in Outlook"
        Me.chkActivitiesRemoveInACTWhenDelInOutlook.UseVisualStyleBackColor = True
        '
        'chkActivitiesOutlookAddToACT
        '
        Me.chkActivitiesOutlookAddToACT.AutoSize = True
        Me.chkActivitiesOutlookAddToACT.Location = New System.Drawing.Point(8, 75)
        Me.chkActivitiesOutlookAddToACT.Name = "chkActivitiesOutlookAddToACT"
        Me.chkActivitiesOutlookAddToACT.Size = New System.Drawing.Size(473, 36)
        Me.chkActivitiesOutlookAddToACT.TabIndex = 12
        Me.chkActivitiesOutlookAddToACT.Text = "Add New Outlook Calendar To Act!"
        Me.chkActivitiesOutlookAddToACT.UseVisualStyleBackColor = True
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(5, 31)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(475, 33)
        Me.Label27.TabIndex = 11
        Me.Label27.Text = "Calendar Synchronization Options"
        '
        'TabPage19
        '
        Me.TabPage19.Controls.Add(Me.ComboTasksNewPrivacy)
        Me.TabPage19.Controls.Add(Me.Label127)
        Me.TabPage19.Controls.Add(Me.chkTasksCreateNewContactIfUnmatched)
        Me.TabPage19.Controls.Add(Me.Label47)
        Me.TabPage19.Controls.Add(Me.Button25)
        Me.TabPage19.Controls.Add(Me.Button26)
        Me.TabPage19.Controls.Add(Me.Button27)
        Me.TabPage19.Controls.Add(Me.chkTasksUpdateOutlookFromACT)
        Me.TabPage19.Controls.Add(Me.Label20)
        Me.TabPage19.Controls.Add(Me.ComboTasksDominantDB)
        Me.TabPage19.Controls.Add(Me.chkSyncTasksAddNewACTToOutlook)
        Me.TabPage19.Controls.Add(Me.Label31)
        Me.TabPage19.Controls.Add(Me.chkSyncTasksUpdateFromOutlook)
        Me.TabPage19.Controls.Add(Me.chkSyncTasksRemoveOutlookWhenRemInACT)
        Me.TabPage19.Controls.Add(Me.chkSyncTasksRemoveFromACTWhenRemInOutlook)
        Me.TabPage19.Controls.Add(Me.chkSyncTasksAddNewOutlooktoACT)
        Me.TabPage19.Location = New System.Drawing.Point(10, 49)
        Me.TabPage19.Name = "TabPage19"
        Me.TabPage19.Size = New System.Drawing.Size(1974, 664)
        Me.TabPage19.TabIndex = 6
        Me.TabPage19.Text = "Tasks"
        Me.TabPage19.UseVisualStyleBackColor = True
        '
        'ComboTasksNewPrivacy
        '
        Me.ComboTasksNewPrivacy.FormattingEnabled = True
        Me.ComboTasksNewPrivacy.Items.AddRange(New Object() {"Public", "Private", "Public, Only Create if Contact Match", "Private, Only Create if Contact Match"})
        Me.ComboTasksNewPrivacy.Location = New System.Drawing.Point(26, 416)
        Me.ComboTasksNewPrivacy.Name = "ComboTasksNewPrivacy"
        Me.ComboTasksNewPrivacy.Size = New System.Drawing.Size(614, 40)
        Me.ComboTasksNewPrivacy.TabIndex = 55
        '
        'Label127
        '
        Me.Label127.AutoSize = True
        Me.Label127.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label127.Location = New System.Drawing.Point(3, 375)
        Me.Label127.Name = "Label127"
        Me.Label127.Size = New System.Drawing.Size(751, 33)
        Me.Label127.TabIndex = 54
        Me.Label127.Text = "Privacy Settings when creating New Act! Tasks Activity"
        '
        'chkTasksCreateNewContactIfUnmatched
        '
        Me.chkTasksCreateNewContactIfUnmatched.AutoSize = True
        Me.chkTasksCreateNewContactIfUnmatched.Location = New System.Drawing.Point(39, 114)
        Me.chkTasksCreateNewContactIfUnmatched.Name = "chkTasksCreateNewContactIfUnmatched"
        Me.chkTasksCreateNewContactIfUnmatched.Size = New System.Drawing.Size(466, 36)
        Me.chkTasksCreateNewContactIfUnmatched.TabIndex = 52
        Me.chkTasksCreateNewContactIfUnmatched.Text = "Create New Contact if Unmatched"
        Me.chkTasksCreateNewContactIfUnmatched.UseVisualStyleBackColor = True
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label47.Location = New System.Drawing.Point(1123, 142)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(204, 33)
        Me.Label47.TabIndex = 50
        Me.Label47.Text = "Quick Buttons"
        '
        'Button25
        '
        Me.Button25.Location = New System.Drawing.Point(1131, 292)
        Me.Button25.Name = "Button25"
        Me.Button25.Size = New System.Drawing.Size(406, 59)
        Me.Button25.TabIndex = 49
        Me.Button25.Text = "ACT<->Outlook: Full Sync"
        Me.Button25.UseVisualStyleBackColor = True
        '
        'Button26
        '
        Me.Button26.Location = New System.Drawing.Point(1131, 238)
        Me.Button26.Name = "Button26"
        Me.Button26.Size = New System.Drawing.Size(406, 59)
        Me.Button26.TabIndex = 48
        Me.Button26.Text = "Outlook->Act!: One way"
        Me.Button26.UseVisualStyleBackColor = True
        '
        'Button27
        '
        Me.Button27.Location = New System.Drawing.Point(1131, 186)
        Me.Button27.Name = "Button27"
        Me.Button27.Size = New System.Drawing.Size(406, 59)
        Me.Button27.TabIndex = 47
        Me.Button27.Text = "ACT->Outlook: One way"
        Me.Button27.UseVisualStyleBackColor = True
        '
        'chkTasksUpdateOutlookFromACT
        '
        Me.chkTasksUpdateOutlookFromACT.AutoSize = True
        Me.chkTasksUpdateOutlookFromACT.Location = New System.Drawing.Point(8, 196)
        Me.chkTasksUpdateOutlookFromACT.Name = "chkTasksUpdateOutlookFromACT"
        Me.chkTasksUpdateOutlookFromACT.Size = New System.Drawing.Size(446, 36)
        Me.chkTasksUpdateOutlookFromACT.TabIndex = 44
        Me.chkTasksUpdateOutlookFromACT.Text = "Update Outlook Tasks From Act!"
        Me.chkTasksUpdateOutlookFromACT.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(593, 34)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(278, 33)
        Me.Label20.TabIndex = 43
        Me.Label20.Text = "Dominant Database"
        '
        'ComboTasksDominantDB
        '
        Me.ComboTasksDominantDB.FormattingEnabled = True
        Me.ComboTasksDominantDB.Items.AddRange(New Object() {"Act! Database is dominant for Tasks synchronization", "Outlook Database is dominant for Tasks synchronization"})
        Me.ComboTasksDominantDB.Location = New System.Drawing.Point(629, 75)
        Me.ComboTasksDominantDB.Name = "ComboTasksDominantDB"
        Me.ComboTasksDominantDB.Size = New System.Drawing.Size(908, 40)
        Me.ComboTasksDominantDB.TabIndex = 42
        '
        'chkSyncTasksAddNewACTToOutlook
        '
        Me.chkSyncTasksAddNewACTToOutlook.AutoSize = True
        Me.chkSyncTasksAddNewACTToOutlook.Location = New System.Drawing.Point(10, 152)
        Me.chkSyncTasksAddNewACTToOutlook.Name = "chkSyncTasksAddNewACTToOutlook"
        Me.chkSyncTasksAddNewACTToOutlook.Size = New System.Drawing.Size(433, 36)
        Me.chkSyncTasksAddNewACTToOutlook.TabIndex = 26
        Me.chkSyncTasksAddNewACTToOutlook.Text = "Add New Act! Tasks To Outlook"
        Me.chkSyncTasksAddNewACTToOutlook.UseVisualStyleBackColor = True
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(5, 31)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(432, 33)
        Me.Label31.TabIndex = 25
        Me.Label31.Text = "Tasks Synchronization Options"
        '
        'chkSyncTasksUpdateFromOutlook
        '
        Me.chkSyncTasksUpdateFromOutlook.AutoSize = True
        Me.chkSyncTasksUpdateFromOutlook.Location = New System.Drawing.Point(8, 238)
        Me.chkSyncTasksUpdateFromOutlook.Name = "chkSyncTasksUpdateFromOutlook"
        Me.chkSyncTasksUpdateFromOutlook.Size = New System.Drawing.Size(453, 36)
        Me.chkSyncTasksUpdateFromOutlook.TabIndex = 24
        Me.chkSyncTasksUpdateFromOutlook.Text = "Update Act! Todo's From Outlook"
        Me.chkSyncTasksUpdateFromOutlook.UseVisualStyleBackColor = True
        '
        'chkSyncTasksRemoveOutlookWhenRemInACT
        '
        Me.chkSyncTasksRemoveOutlookWhenRemInACT.AutoSize = True
        Me.chkSyncTasksRemoveOutlookWhenRemInACT.Location = New System.Drawing.Point(8, 282)
        Me.chkSyncTasksRemoveOutlookWhenRemInACT.Name = "chkSyncTasksRemoveOutlookWhenRemInACT"
        Me.chkSyncTasksRemoveOutlookWhenRemInACT.Size = New System.Drawing.Size(591, 36)
        Me.chkSyncTasksRemoveOutlookWhenRemInACT.TabIndex = 22
        Me.chkSyncTasksRemoveOutlookWhenRemInACT.Text = "Remove Outlook Tasks when Deleted in Act!"
        Me.chkSyncTasksRemoveOutlookWhenRemInACT.UseVisualStyleBackColor = True
        '
        'chkSyncTasksRemoveFromACTWhenRemInOutlook
        '
        Me.chkSyncTasksRemoveFromACTWhenRemInOutlook.AutoSize = True
        Me.chkSyncTasksRemoveFromACTWhenRemInOutlook.Location = New System.Drawing.Point(8, 323)
        Me.chkSyncTasksRemoveFromACTWhenRemInOutlook.Name = "chkSyncTasksRemoveFromACTWhenRemInOutlook"
        Me.chkSyncTasksRemoveFromACTWhenRemInOutlook.Size = New System.Drawing.Size(591, 36)
        Me.chkSyncTasksRemoveFromACTWhenRemInOutlook.TabIndex = 21
        Me.chkSyncTasksRemoveFromACTWhenRemInOutlook.Text = "Remove Act! Tasks when Deleted in Outlook"
        Me.chkSyncTasksRemoveFromACTWhenRemInOutlook.UseVisualStyleBackColor = True
        '
        'chkSyncTasksAddNewOutlooktoACT
        '
        Me.chkSyncTasksAddNewOutlooktoACT.AutoSize = True
        Me.chkSyncTasksAddNewOutlooktoACT.Location = New System.Drawing.Point(8, 75)
        Me.chkSyncTasksAddNewOutlooktoACT.Name = "chkSyncTasksAddNewOutlooktoACT"
        Me.chkSyncTasksAddNewOutlooktoACT.Size = New System.Drawing.Size(433, 36)
        Me.chkSyncTasksAddNewOutlooktoACT.TabIndex = 20
        Me.chkSyncTasksAddNewOutlooktoACT.Text = "Add New Outlook Tasks To Act!"
        Me.chkSyncTasksAddNewOutlooktoACT.UseVisualStyleBackColor = True
        '
        'TabPage18
        '
        Me.TabPage18.Controls.Add(Me.Button1)
        Me.TabPage18.Controls.Add(Me.Label29)
        Me.TabPage18.Controls.Add(Me.d_Intelligent_Calendar_Update_Date)
        Me.TabPage18.Controls.Add(Me.Button8)
        Me.TabPage18.Controls.Add(Me.txtLastConversionlabel)
        Me.TabPage18.Controls.Add(Me.d_Intelligent_Contact_Update_Date)
        Me.TabPage18.Location = New System.Drawing.Point(10, 49)
        Me.TabPage18.Name = "TabPage18"
        Me.TabPage18.Size = New System.Drawing.Size(1974, 664)
        Me.TabPage18.TabIndex = 7
        Me.TabPage18.Text = "Intelligent Updater"
        Me.TabPage18.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(1063, 134)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(323, 52)
        Me.Button1.TabIndex = 214
        Me.Button1.Text = "Reset Update Date"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(39, 142)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(399, 32)
        Me.Label29.TabIndex = 212
        Me.Label29.Text = "Calendar and Tasks  Date Filter"
        '
        'd_Intelligent_Calendar_Update_Date
        '
        Me.d_Intelligent_Calendar_Update_Date.CustomFormat = "yyyy/MM/dd HH:mm:ss"
        Me.d_Intelligent_Calendar_Update_Date.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.d_Intelligent_Calendar_Update_Date.Location = New System.Drawing.Point(476, 134)
        Me.d_Intelligent_Calendar_Update_Date.Name = "d_Intelligent_Calendar_Update_Date"
        Me.d_Intelligent_Calendar_Update_Date.Size = New System.Drawing.Size(546, 38)
        Me.d_Intelligent_Calendar_Update_Date.TabIndex = 213
        Me.d_Intelligent_Calendar_Update_Date.Value = New Date(1754, 1, 1, 0, 0, 0, 0)
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(1063, 72)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(323, 52)
        Me.Button8.TabIndex = 211
        Me.Button8.Text = "Reset Update Date"
        Me.Button8.UseVisualStyleBackColor = True
        '
        'txtLastConversionlabel
        '
        Me.txtLastConversionlabel.AutoSize = True
        Me.txtLastConversionlabel.Location = New System.Drawing.Point(39, 80)
        Me.txtLastConversionlabel.Name = "txtLastConversionlabel"
        Me.txtLastConversionlabel.Size = New System.Drawing.Size(259, 32)
        Me.txtLastConversionlabel.TabIndex = 203
        Me.txtLastConversionlabel.Text = "Contacts Date Filter"
        '
        'd_Intelligent_Contact_Update_Date
        '
        Me.d_Intelligent_Contact_Update_Date.CustomFormat = "yyyy/MM/dd HH:mm:ss"
        Me.d_Intelligent_Contact_Update_Date.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.d_Intelligent_Contact_Update_Date.Location = New System.Drawing.Point(476, 72)
        Me.d_Intelligent_Contact_Update_Date.Name = "d_Intelligent_Contact_Update_Date"
        Me.d_Intelligent_Contact_Update_Date.Size = New System.Drawing.Size(546, 38)
        Me.d_Intelligent_Contact_Update_Date.TabIndex = 204
        Me.d_Intelligent_Contact_Update_Date.Value = New Date(1754, 1, 1, 0, 0, 0, 0)
        '
        'TabPage27
        '
        Me.TabPage27.Controls.Add(Me.TabControl7)
        Me.TabPage27.Location = New System.Drawing.Point(10, 49)
        Me.TabPage27.Name = "TabPage27"
        Me.TabPage27.Size = New System.Drawing.Size(2465, 1093)
        Me.TabPage27.TabIndex = 11
        Me.TabPage27.Text = "Email"
        Me.TabPage27.UseVisualStyleBackColor = True
        '
        'TabControl7
        '
        Me.TabControl7.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl7.Controls.Add(Me.TabPage39)
        Me.TabControl7.Controls.Add(Me.TabPage40)
        Me.TabControl7.Location = New System.Drawing.Point(8, 8)
        Me.TabControl7.Name = "TabControl7"
        Me.TabControl7.SelectedIndex = 0
        Me.TabControl7.Size = New System.Drawing.Size(2156, 987)
        Me.TabControl7.TabIndex = 227
        '
        'TabPage39
        '
        Me.TabPage39.Controls.Add(Me.txtACTEMailFieldID10)
        Me.TabPage39.Controls.Add(Me.ComboEmailField1)
        Me.TabPage39.Controls.Add(Me.Label114)
        Me.TabPage39.Controls.Add(Me.Label83)
        Me.TabPage39.Controls.Add(Me.ComboEmailField10)
        Me.TabPage39.Controls.Add(Me.Label86)
        Me.TabPage39.Controls.Add(Me.txtACTEMailFieldID9)
        Me.TabPage39.Controls.Add(Me.txtACTEMailFieldID1)
        Me.TabPage39.Controls.Add(Me.Label115)
        Me.TabPage39.Controls.Add(Me.ComboEmailField2)
        Me.TabPage39.Controls.Add(Me.ComboEmailField9)
        Me.TabPage39.Controls.Add(Me.Label87)
        Me.TabPage39.Controls.Add(Me.txtACTEMailFieldID8)
        Me.TabPage39.Controls.Add(Me.txtACTEMailFieldID2)
        Me.TabPage39.Controls.Add(Me.Label116)
        Me.TabPage39.Controls.Add(Me.ComboEmailField3)
        Me.TabPage39.Controls.Add(Me.ComboEmailField8)
        Me.TabPage39.Controls.Add(Me.Label98)
        Me.TabPage39.Controls.Add(Me.txtACTEMailFieldID7)
        Me.TabPage39.Controls.Add(Me.txtACTEMailFieldID3)
        Me.TabPage39.Controls.Add(Me.Label117)
        Me.TabPage39.Controls.Add(Me.ComboEmailField4)
        Me.TabPage39.Controls.Add(Me.ComboEmailField7)
    End Sub
End Class
