Partial Class frmMain
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart9()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.Label57.Text = "Act! To Exchange/Outlook Tasks Categories"
        Me.ComboACTTasksCategories.FormattingEnabled = True
        Me.ComboACTTasksCategories.Items.AddRange(New Object() {"Do Not Transfer", "Transfer Act! Type to Outlook Categories"})
        Me.ComboACTTasksCategories.Location = New System.Drawing.Point(68, 80)
        Me.ComboACTTasksCategories.Name = "ComboACTTasksCategories"
        Me.ComboACTTasksCategories.Size = New System.Drawing.Size(709, 40)
        Me.ComboACTTasksCategories.TabIndex = 251
        '
        'TabPage25
        '
        Me.TabPage25.Controls.Add(Me.chkAddFullStopBetweenUsernameLetters)
        Me.TabPage25.Controls.Add(Me.Label5)
        Me.TabPage25.Controls.Add(Me.TextBox10)
        Me.TabPage25.Controls.Add(Me.Label41)
        Me.TabPage25.Controls.Add(Me.txtContactsHeader)
        Me.TabPage25.Controls.Add(Me.Label55)
        Me.TabPage25.Controls.Add(Me.txtNotesMarker)
        Me.TabPage25.Controls.Add(Me.Label62)
        Me.TabPage25.Controls.Add(Me.txtContactFieldsHeader)
        Me.TabPage25.Controls.Add(Me.txtSecondaryContactsHeader)
        Me.TabPage25.Controls.Add(Me.Label64)
        Me.TabPage25.Controls.Add(Me.Label21)
        Me.TabPage25.Controls.Add(Me.txtSalesOpportunitiesHeader)
        Me.TabPage25.Controls.Add(Me.Label36)
        Me.TabPage25.Controls.Add(Me.txtNotesHeading)
        Me.TabPage25.Controls.Add(Me.txtHistoryHeading)
        Me.TabPage25.Controls.Add(Me.Label22)
        Me.TabPage25.Location = New System.Drawing.Point(10, 49)
        Me.TabPage25.Name = "TabPage25"
        Me.TabPage25.Size = New System.Drawing.Size(2718, 1070)
        Me.TabPage25.TabIndex = 7
        Me.TabPage25.Text = "Body Text Headers"
        Me.TabPage25.UseVisualStyleBackColor = True
        '
        'chkAddFullStopBetweenUsernameLetters
        '
        Me.chkAddFullStopBetweenUsernameLetters.AutoSize = True
        Me.chkAddFullStopBetweenUsernameLetters.Location = New System.Drawing.Point(73, 602)
        Me.chkAddFullStopBetweenUsernameLetters.Name = "chkAddFullStopBetweenUsernameLetters"
        Me.chkAddFullStopBetweenUsernameLetters.Size = New System.Drawing.Size(617, 36)
        Me.chkAddFullStopBetweenUsernameLetters.TabIndex = 295
        Me.chkAddFullStopBetweenUsernameLetters.Text = "Add ""."" between Username letters in Body Text"
        Me.chkAddFullStopBetweenUsernameLetters.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(8, 558)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(668, 33)
        Me.Label5.TabIndex = 294
        Me.Label5.Text = "Add ""."" between Usernames Letters in Body Text"
        '
        'TextBox10
        '
        Me.TextBox10.AcceptsReturn = True
        Me.TextBox10.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBox10.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox10.ForeColor = System.Drawing.Color.White
        Me.TextBox10.Location = New System.Drawing.Point(915, 558)
        Me.TextBox10.Multiline = True
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Size = New System.Drawing.Size(1196, 145)
        Me.TextBox10.TabIndex = 293
        Me.TextBox10.Text = resources.GetString("TextBox10.Text")
        Me.TextBox10.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(8, 18)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(320, 32)
        Me.Label41.TabIndex = 259
        Me.Label41.Text = "Primary Contacts Header"
        '
        'txtContactsHeader
        '
        Me.txtContactsHeader.Location = New System.Drawing.Point(393, 10)
        Me.txtContactsHeader.MaxLength = 254
        Me.txtContactsHeader.Name = "txtContactsHeader"
        Me.txtContactsHeader.Size = New System.Drawing.Size(478, 38)
        Me.txtContactsHeader.TabIndex = 258
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label55.Location = New System.Drawing.Point(0, 439)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(325, 33)
        Me.Label55.TabIndex = 257
        Me.Label55.Text = "Notes Marker/Delimiter"
        '
        'txtNotesMarker
        '
        Me.txtNotesMarker.Location = New System.Drawing.Point(39, 478)
        Me.txtNotesMarker.MaxLength = 254
        Me.txtNotesMarker.Name = "txtNotesMarker"
        Me.txtNotesMarker.Size = New System.Drawing.Size(1357, 38)
        Me.txtNotesMarker.TabIndex = 256
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Location = New System.Drawing.Point(8, 80)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(358, 32)
        Me.Label62.TabIndex = 247
        Me.Label62.Text = "Secondary Contacts Header"
        '
        'txtContactFieldsHeader
        '
        Me.txtContactFieldsHeader.Location = New System.Drawing.Point(393, 323)
        Me.txtContactFieldsHeader.MaxLength = 254
        Me.txtContactFieldsHeader.Name = "txtContactFieldsHeader"
        Me.txtContactFieldsHeader.Size = New System.Drawing.Size(478, 38)
        Me.txtContactFieldsHeader.TabIndex = 252
        '
        'txtSecondaryContactsHeader
        '
        Me.txtSecondaryContactsHeader.Location = New System.Drawing.Point(393, 72)
        Me.txtSecondaryContactsHeader.MaxLength = 254
        Me.txtSecondaryContactsHeader.Name = "txtSecondaryContactsHeader"
        Me.txtSecondaryContactsHeader.Size = New System.Drawing.Size(478, 38)
        Me.txtSecondaryContactsHeader.TabIndex = 246
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Location = New System.Drawing.Point(8, 328)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(247, 32)
        Me.Label64.TabIndex = 253
        Me.Label64.Text = "Fields List Heading"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(8, 147)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(349, 32)
        Me.Label21.TabIndex = 150
        Me.Label21.Text = "Sales Opportunities Header"
        '
        'txtSalesOpportunitiesHeader
        '
        Me.txtSalesOpportunitiesHeader.Location = New System.Drawing.Point(393, 137)
        Me.txtSalesOpportunitiesHeader.MaxLength = 254
        Me.txtSalesOpportunitiesHeader.Name = "txtSalesOpportunitiesHeader"
        Me.txtSalesOpportunitiesHeader.Size = New System.Drawing.Size(478, 38)
        Me.txtSalesOpportunitiesHeader.TabIndex = 149
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(8, 266)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(196, 32)
        Me.Label36.TabIndex = 147
        Me.Label36.Text = "History Header"
        '
        'txtNotesHeading
        '
        Me.txtNotesHeading.Location = New System.Drawing.Point(393, 199)
        Me.txtNotesHeading.MaxLength = 254
        Me.txtNotesHeading.Name = "txtNotesHeading"
        Me.txtNotesHeading.Size = New System.Drawing.Size(478, 38)
        Me.txtNotesHeading.TabIndex = 144
        '
        'txtHistoryHeading
        '
        Me.txtHistoryHeading.Location = New System.Drawing.Point(393, 261)
        Me.txtHistoryHeading.MaxLength = 254
        Me.txtHistoryHeading.Name = "txtHistoryHeading"
        Me.txtHistoryHeading.Size = New System.Drawing.Size(478, 38)
        Me.txtHistoryHeading.TabIndex = 145
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(8, 207)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(182, 32)
        Me.Label22.TabIndex = 146
        Me.Label22.Text = "Notes Header"
        '
        'TabPage15
        '
        Me.TabPage15.Controls.Add(Me.Label68)
        Me.TabPage15.Controls.Add(Me.txtCreateNoteEntryKeyword)
        Me.TabPage15.Controls.Add(Me.chkCreateNoteEntry)
        Me.TabPage15.Controls.Add(Me.Label67)
        Me.TabPage15.Controls.Add(Me.Label65)
        Me.TabPage15.Controls.Add(Me.txtCreateHistoryEventKeyword)
        Me.TabPage15.Controls.Add(Me.chkCreateHistoryEvent)
        Me.TabPage15.Controls.Add(Me.Button14)
        Me.TabPage15.Controls.Add(Me.txtReverseDefaultCalendarType)
        Me.TabPage15.Controls.Add(Me.txtReverseDefaultTaskType)
        Me.TabPage15.Controls.Add(Me.Button13)
        Me.TabPage15.Controls.Add(Me.Label19)
        Me.TabPage15.Controls.Add(Me.Label14)
        Me.TabPage15.Controls.Add(Me.lblNotesHistoryKeyword)
        Me.TabPage15.Controls.Add(Me.txtReverseSyncNotesHistoryKeyword)
        Me.TabPage15.Controls.Add(Me.chkReverseSyncCreateHistoryUsingKeyword)
        Me.TabPage15.Location = New System.Drawing.Point(10, 49)
        Me.TabPage15.Name = "TabPage15"
        Me.TabPage15.Size = New System.Drawing.Size(2718, 1070)
        Me.TabPage15.TabIndex = 3
        Me.TabPage15.Text = "Calendar/Tasks Reverse Sync"
        Me.TabPage15.UseVisualStyleBackColor = True
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.Location = New System.Drawing.Point(177, 406)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(120, 32)
        Me.Label68.TabIndex = 261
        Me.Label68.Text = "Keyword"
        '
        'txtCreateNoteEntryKeyword
        '
        Me.txtCreateNoteEntryKeyword.Location = New System.Drawing.Point(593, 390)
        Me.txtCreateNoteEntryKeyword.Name = "txtCreateNoteEntryKeyword"
        Me.txtCreateNoteEntryKeyword.Size = New System.Drawing.Size(400, 38)
        Me.txtCreateNoteEntryKeyword.TabIndex = 260
        '
        'chkCreateNoteEntry
        '
        Me.chkCreateNoteEntry.AutoSize = True
        Me.chkCreateNoteEntry.Location = New System.Drawing.Point(94, 344)
        Me.chkCreateNoteEntry.Name = "chkCreateNoteEntry"
        Me.chkCreateNoteEntry.Size = New System.Drawing.Size(272, 36)
        Me.chkCreateNoteEntry.TabIndex = 259
        Me.chkCreateNoteEntry.Text = "Create Note Entry"
        Me.chkCreateNoteEntry.UseVisualStyleBackColor = True
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label67.Location = New System.Drawing.Point(31, 26)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(566, 33)
        Me.Label67.TabIndex = 258
        Me.Label67.Text = "Calendar and Task Reverse Sync Actions"
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Location = New System.Drawing.Point(1191, 439)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(120, 32)
        Me.Label65.TabIndex = 257
        Me.Label65.Text = "Keyword"
        Me.Label65.Visible = False
        '
        'txtCreateHistoryEventKeyword
        '
        Me.txtCreateHistoryEventKeyword.Location = New System.Drawing.Point(1607, 424)
        Me.txtCreateHistoryEventKeyword.Name = "txtCreateHistoryEventKeyword"
        Me.txtCreateHistoryEventKeyword.Size = New System.Drawing.Size(400, 38)
        Me.txtCreateHistoryEventKeyword.TabIndex = 256
        Me.txtCreateHistoryEventKeyword.Visible = False
        '
        'chkCreateHistoryEvent
        '
        Me.chkCreateHistoryEvent.AutoSize = True
        Me.chkCreateHistoryEvent.Location = New System.Drawing.Point(1097, 377)
        Me.chkCreateHistoryEvent.Name = "chkCreateHistoryEvent"
        Me.chkCreateHistoryEvent.Size = New System.Drawing.Size(300, 36)
        Me.chkCreateHistoryEvent.TabIndex = 255
        Me.chkCreateHistoryEvent.Text = "Create History Entry"
        Me.chkCreateHistoryEvent.UseVisualStyleBackColor = True
        Me.chkCreateHistoryEvent.Visible = False
        '
        'Button14
        '
        Me.Button14.Location = New System.Drawing.Point(1024, 258)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(188, 47)
        Me.Button14.TabIndex = 254
        Me.Button14.Text = "Select"
        Me.Button14.UseVisualStyleBackColor = True
        '
        'txtReverseDefaultCalendarType
        '
        Me.txtReverseDefaultCalendarType.Location = New System.Drawing.Point(593, 186)
        Me.txtReverseDefaultCalendarType.Name = "txtReverseDefaultCalendarType"
        Me.txtReverseDefaultCalendarType.ReadOnly = True
        Me.txtReverseDefaultCalendarType.Size = New System.Drawing.Size(400, 38)
        Me.txtReverseDefaultCalendarType.TabIndex = 253
        '
        'txtReverseDefaultTaskType
        '
        Me.txtReverseDefaultTaskType.Location = New System.Drawing.Point(593, 258)
        Me.txtReverseDefaultTaskType.Name = "txtReverseDefaultTaskType"
        Me.txtReverseDefaultTaskType.ReadOnly = True
        Me.txtReverseDefaultTaskType.Size = New System.Drawing.Size(400, 38)
        Me.txtReverseDefaultTaskType.TabIndex = 252
        '
        'Button13
        '
        Me.Button13.Location = New System.Drawing.Point(1024, 191)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(188, 47)
        Me.Button13.TabIndex = 251
        Me.Button13.Text = "Select"
        Me.Button13.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(177, 266)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(311, 32)
        Me.Label19.TabIndex = 248
        Me.Label19.Text = "Default Task Type Name"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(177, 199)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(365, 32)
        Me.Label14.TabIndex = 246
        Me.Label14.Text = "Default Calendar Type Name"
        '
        'lblNotesHistoryKeyword
        '
        Me.lblNotesHistoryKeyword.AutoSize = True
        Me.lblNotesHistoryKeyword.Location = New System.Drawing.Point(177, 129)
        Me.lblNotesHistoryKeyword.Name = "lblNotesHistoryKeyword"
        Me.lblNotesHistoryKeyword.Size = New System.Drawing.Size(120, 32)
        Me.lblNotesHistoryKeyword.TabIndex = 5
        Me.lblNotesHistoryKeyword.Text = "Keyword"
        '
        'txtReverseSyncNotesHistoryKeyword
        '
        Me.txtReverseSyncNotesHistoryKeyword.Location = New System.Drawing.Point(593, 114)
        Me.txtReverseSyncNotesHistoryKeyword.Name = "txtReverseSyncNotesHistoryKeyword"
        Me.txtReverseSyncNotesHistoryKeyword.Size = New System.Drawing.Size(400, 38)
        Me.txtReverseSyncNotesHistoryKeyword.TabIndex = 4
        '
        'chkReverseSyncCreateHistoryUsingKeyword
        '
        Me.chkReverseSyncCreateHistoryUsingKeyword.AutoSize = True
        Me.chkReverseSyncCreateHistoryUsingKeyword.Location = New System.Drawing.Point(94, 67)
        Me.chkReverseSyncCreateHistoryUsingKeyword.Name = "chkReverseSyncCreateHistoryUsingKeyword"
        Me.chkReverseSyncCreateHistoryUsingKeyword.Size = New System.Drawing.Size(439, 36)
        Me.chkReverseSyncCreateHistoryUsingKeyword.TabIndex = 3
        Me.chkReverseSyncCreateHistoryUsingKeyword.Text = "Create History and Clear Event "
        Me.chkReverseSyncCreateHistoryUsingKeyword.UseVisualStyleBackColor = True
        '
        'TabPage11
        '
        Me.TabPage11.Controls.Add(Me.TextBox11)
        Me.TabPage11.Controls.Add(Me.Button15)
        Me.TabPage11.Controls.Add(Me.ListHistoryTypes)
        Me.TabPage11.Location = New System.Drawing.Point(10, 49)
        Me.TabPage11.Name = "TabPage11"
        Me.TabPage11.Size = New System.Drawing.Size(2718, 1070)
        Me.TabPage11.TabIndex = 4
        Me.TabPage11.Text = "History Type Filter"
        Me.TabPage11.UseVisualStyleBackColor = True
        '
        'TextBox11
        '
        Me.TextBox11.AcceptsReturn = True
        Me.TextBox11.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBox11.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox11.ForeColor = System.Drawing.Color.White
        Me.TextBox11.Location = New System.Drawing.Point(681, 13)
        Me.TextBox11.Multiline = True
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.Size = New System.Drawing.Size(697, 222)
        Me.TextBox11.TabIndex = 293
        Me.TextBox11.Text = resources.GetString("TextBox11.Text")
        Me.TextBox11.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Button15
        '
        Me.Button15.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Button15.Location = New System.Drawing.Point(1436, 976)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(490, 81)
        Me.Button15.TabIndex = 2
        Me.Button15.Text = "Refresh History Types"
        Me.Button15.UseVisualStyleBackColor = True
        '
        'ListHistoryTypes
        '
        Me.ListHistoryTypes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ListHistoryTypes.CheckBoxes = True
        Me.ListHistoryTypes.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader8})
        Me.ListHistoryTypes.HideSelection = False
        Me.ListHistoryTypes.Location = New System.Drawing.Point(8, 13)
        Me.ListHistoryTypes.Name = "ListHistoryTypes"
        Me.ListHistoryTypes.Size = New System.Drawing.Size(634, 902)
        Me.ListHistoryTypes.TabIndex = 1
        Me.ListHistoryTypes.UseCompatibleStateImageBehavior = False
        Me.ListHistoryTypes.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "History Types Enabled"
        Me.ColumnHeader8.Width = 227
        '
        'TabPage33
        '
        Me.TabPage33.Controls.Add(Me.TabControl8)
        Me.TabPage33.Location = New System.Drawing.Point(10, 49)
        Me.TabPage33.Name = "TabPage33"
        Me.TabPage33.Size = New System.Drawing.Size(2718, 1070)
        Me.TabPage33.TabIndex = 9
        Me.TabPage33.Text = "Email"
        Me.TabPage33.UseVisualStyleBackColor = True
        '
        'TabControl8
        '
        Me.TabControl8.Controls.Add(Me.TabPage30)
        Me.TabControl8.Controls.Add(Me.TabPage42)
        Me.TabControl8.Controls.Add(Me.TabPage41)
        Me.TabControl8.Controls.Add(Me.TabPage37)
        Me.TabControl8.Controls.Add(Me.TabPage50)
        Me.TabControl8.Location = New System.Drawing.Point(8, 0)
        Me.TabControl8.Name = "TabControl8"
        Me.TabControl8.SelectedIndex = 0
        Me.TabControl8.Size = New System.Drawing.Size(4016, 1496)
        Me.TabControl8.TabIndex = 7
        '
        'TabPage30
        '
        Me.TabPage30.Controls.Add(Me.TabControl6)
        Me.TabPage30.Location = New System.Drawing.Point(10, 49)
        Me.TabPage30.Name = "TabPage30"
        Me.TabPage30.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage30.Size = New System.Drawing.Size(3996, 1437)
        Me.TabPage30.TabIndex = 0
        Me.TabPage30.Text = "Bounced Emails"
        Me.TabPage30.UseVisualStyleBackColor = True
        '
        'TabControl6
        '
        Me.TabControl6.Controls.Add(Me.TabPage34)
        Me.TabControl6.Controls.Add(Me.TabPage35)
        Me.TabControl6.Controls.Add(Me.TabPage36)
        Me.TabControl6.Location = New System.Drawing.Point(16, 13)
        Me.TabControl6.Name = "TabControl6"
        Me.TabControl6.SelectedIndex = 0
        Me.TabControl6.Size = New System.Drawing.Size(2784, 941)
        Me.TabControl6.TabIndex = 6
        '
        'TabPage34
        '
        Me.TabPage34.Controls.Add(Me.Button5)
        Me.TabPage34.Controls.Add(Me.Button38)
        Me.TabPage34.Controls.Add(Me.Button33)
        Me.TabPage34.Controls.Add(Me.Button34)
        Me.TabPage34.Controls.Add(Me.ListBouncedEmailsMarkers)
        Me.TabPage34.Location = New System.Drawing.Point(10, 49)
        Me.TabPage34.Name = "TabPage34"
        Me.TabPage34.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage34.Size = New System.Drawing.Size(2764, 882)
        Me.TabPage34.TabIndex = 0
        Me.TabPage34.Text = "Bounced Emails Markers"
        Me.TabPage34.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(1890, 279)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(359, 67)
        Me.Button5.TabIndex = 243
        Me.Button5.Text = "Reset List"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button38
        '
        Me.Button38.Location = New System.Drawing.Point(1890, 67)
        Me.Button38.Name = "Button38"
        Me.Button38.Size = New System.Drawing.Size(359, 65)
        Me.Button38.TabIndex = 8
        Me.Button38.Text = "Edit"
        Me.Button38.UseVisualStyleBackColor = True
        '
        'Button33
        '
        Me.Button33.Location = New System.Drawing.Point(1890, 199)
        Me.Button33.Name = "Button33"
        Me.Button33.Size = New System.Drawing.Size(359, 62)
        Me.Button33.TabIndex = 5
        Me.Button33.Text = "Remove Selected"
        Me.Button33.UseVisualStyleBackColor = True
        '
        'Button34
        '
        Me.Button34.Location = New System.Drawing.Point(1890, 0)
        Me.Button34.Name = "Button34"
        Me.Button34.Size = New System.Drawing.Size(359, 71)
        Me.Button34.TabIndex = 4
        Me.Button34.Text = "Add"
        Me.Button34.UseVisualStyleBackColor = True
        '
        'ListBouncedEmailsMarkers
        '
        Me.ListBouncedEmailsMarkers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader10, Me.ColumnHeader11})
        Me.ListBouncedEmailsMarkers.FullRowSelect = True
        Me.ListBouncedEmailsMarkers.HideSelection = False
        Me.ListBouncedEmailsMarkers.Location = New System.Drawing.Point(16, 8)
        Me.ListBouncedEmailsMarkers.Name = "ListBouncedEmailsMarkers"
        Me.ListBouncedEmailsMarkers.Size = New System.Drawing.Size(1796, 829)
        Me.ListBouncedEmailsMarkers.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.ListBouncedEmailsMarkers.TabIndex = 3
        Me.ListBouncedEmailsMarkers.UseCompatibleStateImageBehavior = False
        Me.ListBouncedEmailsMarkers.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Bounced Emails Markers"
        Me.ColumnHeader1.Width = 427
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Text = "Begin With in Subject"
        Me.ColumnHeader10.Width = 123
        '
        'ColumnHeader11
        '
        Me.ColumnHeader11.Text = "In Subject "
        Me.ColumnHeader11.Width = 89
        '
        'TabPage35
        '
        Me.TabPage35.Controls.Add(Me.btnResetExclusions)
        Me.TabPage35.Controls.Add(Me.Button36)
        Me.TabPage35.Controls.Add(Me.Button37)
        Me.TabPage35.Controls.Add(Me.ListBouncedEmailsExceptions)
        Me.TabPage35.Location = New System.Drawing.Point(10, 49)
        Me.TabPage35.Name = "TabPage35"
        Me.TabPage35.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage35.Size = New System.Drawing.Size(2764, 882)
        Me.TabPage35.TabIndex = 1
        Me.TabPage35.Text = "Bounced Emails Exclusions"
        Me.TabPage35.UseVisualStyleBackColor = True
        '
        'btnResetExclusions
        '
        Me.btnResetExclusions.Location = New System.Drawing.Point(1659, 225)
        Me.btnResetExclusions.Name = "btnResetExclusions"
        Me.btnResetExclusions.Size = New System.Drawing.Size(361, 88)
        Me.btnResetExclusions.TabIndex = 9
        Me.btnResetExclusions.Text = "Reset Exclusions"
        Me.btnResetExclusions.UseVisualStyleBackColor = True
        '
        'Button36
        '
        Me.Button36.Location = New System.Drawing.Point(1648, 80)
        Me.Button36.Name = "Button36"
        Me.Button36.Size = New System.Drawing.Size(359, 67)
        Me.Button36.TabIndex = 8
        Me.Button36.Text = "Remove"
        Me.Button36.UseVisualStyleBackColor = True
        '
        'Button37
        '
        Me.Button37.Location = New System.Drawing.Point(1648, 8)
        Me.Button37.Name = "Button37"
        Me.Button37.Size = New System.Drawing.Size(359, 67)
        Me.Button37.TabIndex = 7
        Me.Button37.Text = "Add"
        Me.Button37.UseVisualStyleBackColor = True
        '
        'ListBouncedEmailsExceptions
        '
        Me.ListBouncedEmailsExceptions.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader9})
        Me.ListBouncedEmailsExceptions.HideSelection = False
        Me.ListBouncedEmailsExceptions.Location = New System.Drawing.Point(16, 8)
        Me.ListBouncedEmailsExceptions.Name = "ListBouncedEmailsExceptions"
        Me.ListBouncedEmailsExceptions.Size = New System.Drawing.Size(1627, 840)
        Me.ListBouncedEmailsExceptions.TabIndex = 5
        Me.ListBouncedEmailsExceptions.UseCompatibleStateImageBehavior = False
        Me.ListBouncedEmailsExceptions.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "Bounced Emails Exclusions"
        Me.ColumnHeader9.Width = 404
        '
        'TabPage36
        '
        Me.TabPage36.Controls.Add(Me.TextBox18)
        Me.TabPage36.Controls.Add(Me.Label119)
        Me.TabPage36.Controls.Add(Me.txtBounceFieldID)
        Me.TabPage36.Controls.Add(Me.lblBouncedFieldValue)
        Me.TabPage36.Controls.Add(Me.lblBouncedContactFieldToSet)
        Me.TabPage36.Controls.Add(Me.txtBounceFieldValue)
        Me.TabPage36.Controls.Add(Me.ComboBounceFieldToSet)
        Me.TabPage36.Controls.Add(Me.ComboBouncedWhatToDoWhenBounce)
        Me.TabPage36.Location = New System.Drawing.Point(10, 49)
        Me.TabPage36.Name = "TabPage36"
        Me.TabPage36.Size = New System.Drawing.Size(2764, 882)
        Me.TabPage36.TabIndex = 2
        Me.TabPage36.Text = "Action on Contact With Bounced Email"
        Me.TabPage36.UseVisualStyleBackColor = True
        '
        'TextBox18
        '
        Me.TextBox18.AcceptsReturn = True
        Me.TextBox18.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TextBox18.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox18.ForeColor = System.Drawing.Color.White
        Me.TextBox18.Location = New System.Drawing.Point(44, 323)
        Me.TextBox18.Multiline = True
        Me.TextBox18.Name = "TextBox18"
        Me.TextBox18.Size = New System.Drawing.Size(1238, 77)
        Me.TextBox18.TabIndex = 197
        Me.TextBox18.Text = "Note: The email is automatically attached to the contact. "
        Me.TextBox18.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label119
        '
        Me.Label119.AutoSize = True
        Me.Label119.Location = New System.Drawing.Point(36, 21)
        Me.Label119.Name = "Label119"
        Me.Label119.Size = New System.Drawing.Size(487, 32)
        Me.Label119.TabIndex = 13
        Me.Label119.Text = "Action on Contact With Bounced Email"
        '
        'txtBounceFieldID
        '
        Me.txtBounceFieldID.Location = New System.Drawing.Point(567, 235)
        Me.txtBounceFieldID.Name = "txtBounceFieldID"
        Me.txtBounceFieldID.Size = New System.Drawing.Size(184, 38)
        Me.txtBounceFieldID.TabIndex = 12
        Me.txtBounceFieldID.Visible = False
        '
        'lblBouncedFieldValue
        '
        Me.lblBouncedFieldValue.AutoSize = True
        Me.lblBouncedFieldValue.Location = New System.Drawing.Point(809, 137)
        Me.lblBouncedFieldValue.Name = "lblBouncedFieldValue"
        Me.lblBouncedFieldValue.Size = New System.Drawing.Size(81, 32)
        Me.lblBouncedFieldValue.TabIndex = 11
        Me.lblBouncedFieldValue.Text = "Value"
        '
        'lblBouncedContactFieldToSet
        '
        Me.lblBouncedContactFieldToSet.AutoSize = True
        Me.lblBouncedContactFieldToSet.Location = New System.Drawing.Point(130, 134)
        Me.lblBouncedContactFieldToSet.Name = "lblBouncedContactFieldToSet"
        Me.lblBouncedContactFieldToSet.Size = New System.Drawing.Size(257, 32)
        Me.lblBouncedContactFieldToSet.TabIndex = 10
        Me.lblBouncedContactFieldToSet.Text = "Contact Field to Set"
        '
        'txtBounceFieldValue
        '
        Me.txtBounceFieldValue.Location = New System.Drawing.Point(816, 178)
        Me.txtBounceFieldValue.Name = "txtBounceFieldValue"
        Me.txtBounceFieldValue.Size = New System.Drawing.Size(310, 38)
        Me.txtBounceFieldValue.TabIndex = 9
        '
        'ComboBounceFieldToSet
        '
        Me.ComboBounceFieldToSet.FormattingEnabled = True
        Me.ComboBounceFieldToSet.Location = New System.Drawing.Point(133, 173)
        Me.ComboBounceFieldToSet.Name = "ComboBounceFieldToSet"
        Me.ComboBounceFieldToSet.Size = New System.Drawing.Size(621, 40)
        Me.ComboBounceFieldToSet.TabIndex = 8
        '
        'ComboBouncedWhatToDoWhenBounce
        '
        Me.ComboBouncedWhatToDoWhenBounce.FormattingEnabled = True
        Me.ComboBouncedWhatToDoWhenBounce.Items.AddRange(New Object() {"<None>", "Set Field on Contact with Bounced Email"})
        Me.ComboBouncedWhatToDoWhenBounce.Location = New System.Drawing.Point(44, 62)
        Me.ComboBouncedWhatToDoWhenBounce.Name = "ComboBouncedWhatToDoWhenBounce"
        Me.ComboBouncedWhatToDoWhenBounce.Size = New System.Drawing.Size(713, 40)
        Me.ComboBouncedWhatToDoWhenBounce.TabIndex = 7
        '
        'TabPage42
        '
        Me.TabPage42.Controls.Add(Me.TextBox19)
        Me.TabPage42.Controls.Add(Me.Button51)
        Me.TabPage42.Controls.Add(Me.Button52)
        Me.TabPage42.Controls.Add(Me.Button53)
        Me.TabPage42.Controls.Add(Me.ListInboxExclusions)
        Me.TabPage42.Controls.Add(Me.Label122)
        Me.TabPage42.Location = New System.Drawing.Point(10, 49)
        Me.TabPage42.Name = "TabPage42"
        Me.TabPage42.Size = New System.Drawing.Size(3996, 1437)
        Me.TabPage42.TabIndex = 2
        Me.TabPage42.Text = "Inbox Exclusions"
        Me.TabPage42.UseVisualStyleBackColor = True
        '
        'TextBox19
        '
        Me.TextBox19.AcceptsReturn = True
        Me.TextBox19.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBox19.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox19.ForeColor = System.Drawing.Color.White
        Me.TextBox19.Location = New System.Drawing.Point(1420, 70)
        Me.TextBox19.Multiline = True
        Me.TextBox19.Name = "TextBox19"
        Me.TextBox19.Size = New System.Drawing.Size(741, 222)
        Me.TextBox19.TabIndex = 294
        Me.TextBox19.Text = "Email in the Inbox folder that render the exclusions true are not integrated into " &
    "Act!. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This is only valid when Email Integration is enabled for users." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.TextBox19.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Button51
        '
        Me.Button51.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button51.Location = New System.Drawing.Point(1765, 287)
        Me.Button51.Name = "Button51"
        Me.Button51.Size = New System.Drawing.Size(359, 67)
        Me.Button51.TabIndex = 23
        Me.Button51.Text = "Edit"
        Me.Button51.UseVisualStyleBackColor = True
        '
        'Button52
        '
        Me.Button52.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button52.Location = New System.Drawing.Point(1765, 432)
        Me.Button52.Name = "Button52"
        Me.Button52.Size = New System.Drawing.Size(359, 67)
        Me.Button52.TabIndex = 22
        Me.Button52.Text = "Remove Selected"
        Me.Button52.UseVisualStyleBackColor = True
        '
        'Button53
        '
        Me.Button53.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button53.Location = New System.Drawing.Point(1765, 207)
        Me.Button53.Name = "Button53"
        Me.Button53.Size = New System.Drawing.Size(359, 67)
        Me.Button53.TabIndex = 21
        Me.Button53.Text = "Add"
        Me.Button53.UseVisualStyleBackColor = True
        '
        'ListInboxExclusions
        '
        Me.ListInboxExclusions.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader17, Me.ColumnHeader18, Me.ColumnHeader19})
        Me.ListInboxExclusions.FullRowSelect = True
        Me.ListInboxExclusions.HideSelection = False
        Me.ListInboxExclusions.Location = New System.Drawing.Point(21, 70)
        Me.ListInboxExclusions.Name = "ListInboxExclusions"
        Me.ListInboxExclusions.Size = New System.Drawing.Size(1172, 888)
        Me.ListInboxExclusions.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.ListInboxExclusions.TabIndex = 20
        Me.ListInboxExclusions.UseCompatibleStateImageBehavior = False
        Me.ListInboxExclusions.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader17
        '
        Me.ColumnHeader17.Text = "Inbox Field Value"
        Me.ColumnHeader17.Width = 182
        '
        'ColumnHeader18
        '
        Me.ColumnHeader18.Text = "Operand"
        Me.ColumnHeader18.Width = 123
        '
        'ColumnHeader19
        '
        Me.ColumnHeader19.Text = "Inbox Field"
        Me.ColumnHeader19.Width = 209
        '
        'Label122
        '
        Me.Label122.AutoSize = True
        Me.Label122.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label122.Location = New System.Drawing.Point(13, 23)
        Me.Label122.Name = "Label122"
        Me.Label122.Size = New System.Drawing.Size(370, 38)
        Me.Label122.TabIndex = 19
        Me.Label122.Text = "Inbox Field Exclusions"
        '
        'TabPage41
        '
        Me.TabPage41.Controls.Add(Me.TextBox14)
        Me.TabPage41.Controls.Add(Me.Button28)
        Me.TabPage41.Controls.Add(Me.Button49)
        Me.TabPage41.Controls.Add(Me.Button50)
        Me.TabPage41.Controls.Add(Me.ListSentItemsExclusions)
        Me.TabPage41.Controls.Add(Me.Label121)
        Me.TabPage41.Location = New System.Drawing.Point(10, 49)
        Me.TabPage41.Name = "TabPage41"
        Me.TabPage41.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage41.Size = New System.Drawing.Size(3996, 1437)
        Me.TabPage41.TabIndex = 1
        Me.TabPage41.Text = "Sent Items Exclusions"
        Me.TabPage41.UseVisualStyleBackColor = True
        '
        'TextBox14
        '
        Me.TextBox14.AcceptsReturn = True
        Me.TextBox14.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBox14.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox14.ForeColor = System.Drawing.Color.White
        Me.TextBox14.Location = New System.Drawing.Point(1425, 75)
        Me.TextBox14.Multiline = True
        Me.TextBox14.Name = "TextBox14"
        Me.TextBox14.Size = New System.Drawing.Size(772, 222)
        Me.TextBox14.TabIndex = 293
        Me.TextBox14.Text = "Email in the Sent Items folder that render the exclusions true are not integrated" &
    " into Act!. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This is only valid when Email Integration is enabled for users." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.TextBox14.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Button28
        '
        Me.Button28.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button28.Location = New System.Drawing.Point(1765, 294)
        Me.Button28.Name = "Button28"
        Me.Button28.Size = New System.Drawing.Size(359, 63)
        Me.Button28.TabIndex = 18
        Me.Button28.Text = "Edit"
        Me.Button28.UseVisualStyleBackColor = True
        '
        'Button49
        '
        Me.Button49.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button49.Location = New System.Drawing.Point(1765, 418)
        Me.Button49.Name = "Button49"
        Me.Button49.Size = New System.Drawing.Size(357, 63)
        Me.Button49.TabIndex = 17
        Me.Button49.Text = "Remove Selected"
        Me.Button49.UseVisualStyleBackColor = True
        '
        'Button50
        '
        Me.Button50.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button50.Location = New System.Drawing.Point(1765, 212)
        Me.Button50.Name = "Button50"
        Me.Button50.Size = New System.Drawing.Size(359, 65)
        Me.Button50.TabIndex = 16
        Me.Button50.Text = "Add"
        Me.Button50.UseVisualStyleBackColor = True
        '
        'ListSentItemsExclusions
        '
        Me.ListSentItemsExclusions.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader14, Me.ColumnHeader15, Me.ColumnHeader16})
        Me.ListSentItemsExclusions.FullRowSelect = True
        Me.ListSentItemsExclusions.HideSelection = False
        Me.ListSentItemsExclusions.Location = New System.Drawing.Point(26, 75)
        Me.ListSentItemsExclusions.Name = "ListSentItemsExclusions"
        Me.ListSentItemsExclusions.Size = New System.Drawing.Size(1365, 883)
        Me.ListSentItemsExclusions.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.ListSentItemsExclusions.TabIndex = 15
        Me.ListSentItemsExclusions.UseCompatibleStateImageBehavior = False
        Me.ListSentItemsExclusions.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader14
        '
        Me.ColumnHeader14.Text = "Sent Item Field Value"
        Me.ColumnHeader14.Width = 182
        '
        'ColumnHeader15
        '
        Me.ColumnHeader15.Text = "Operand"
        Me.ColumnHeader15.Width = 123
        '
        'ColumnHeader16
        '
        Me.ColumnHeader16.Text = "Sent Items Field"
        Me.ColumnHeader16.Width = 209
        '
        'Label121
        '
        Me.Label121.AutoSize = True
        Me.Label121.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label121.Location = New System.Drawing.Point(18, 31)
        Me.Label121.Name = "Label121"
        Me.Label121.Size = New System.Drawing.Size(450, 38)
        Me.Label121.TabIndex = 14
        Me.Label121.Text = "Sent Email Field Exclusions"
        '
        'TabPage37
        '
        Me.TabPage37.Controls.Add(Me.chkEmailBodyTextAddToFrom)
        Me.TabPage37.Controls.Add(Me.txtEmailAttachmentsExcludeList)
        Me.TabPage37.Controls.Add(Me.Label89)
        Me.TabPage37.Controls.Add(Me.chkEmailAttachmentsExcludeList)
        Me.TabPage37.Controls.Add(Me.chkEmailAttachmentsAtBeginningOfText)
        Me.TabPage37.Location = New System.Drawing.Point(10, 49)
        Me.TabPage37.Name = "TabPage37"
        Me.TabPage37.Size = New System.Drawing.Size(3996, 1437)
        Me.TabPage37.TabIndex = 3
        Me.TabPage37.Text = "Email Body Text Options"
        Me.TabPage37.UseVisualStyleBackColor = True
        '
        'chkEmailBodyTextAddToFrom
        '
        Me.chkEmailBodyTextAddToFrom.AutoSize = True
        Me.chkEmailBodyTextAddToFrom.Location = New System.Drawing.Point(96, 72)
        Me.chkEmailBodyTextAddToFrom.Name = "chkEmailBodyTextAddToFrom"
        Me.chkEmailBodyTextAddToFrom.Size = New System.Drawing.Size(283, 36)
        Me.chkEmailBodyTextAddToFrom.TabIndex = 4
        Me.chkEmailBodyTextAddToFrom.Text = "List To/From/Dates"
        Me.chkEmailBodyTextAddToFrom.UseVisualStyleBackColor = True
        '
        'txtEmailAttachmentsExcludeList
        '
        Me.txtEmailAttachmentsExcludeList.Location = New System.Drawing.Point(169, 240)
        Me.txtEmailAttachmentsExcludeList.Name = "txtEmailAttachmentsExcludeList"
        Me.txtEmailAttachmentsExcludeList.Size = New System.Drawing.Size(645, 38)
        Me.txtEmailAttachmentsExcludeList.TabIndex = 3
        '
        'Label89
        '
        Me.Label89.AutoSize = True
        Me.Label89.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label89.Location = New System.Drawing.Point(34, 26)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(691, 33)
        Me.Label89.TabIndex = 2
        Me.Label89.Text = "Email Information at beginning of Email Body Text"
        '
        'chkEmailAttachmentsExcludeList
        '
        Me.chkEmailAttachmentsExcludeList.AutoSize = True
        Me.chkEmailAttachmentsExcludeList.Location = New System.Drawing.Point(96, 186)
        Me.chkEmailAttachmentsExcludeList.Name = "chkEmailAttachmentsExcludeList"
        Me.chkEmailAttachmentsExcludeList.Size = New System.Drawing.Size(1058, 36)
        Me.chkEmailAttachmentsExcludeList.TabIndex = 1
        Me.chkEmailAttachmentsExcludeList.Text = "Exclude Listing Attachments with file extensions (separate extensions with comma)" &
    ":"
        Me.chkEmailAttachmentsExcludeList.UseVisualStyleBackColor = True
        '
        'chkEmailAttachmentsAtBeginningOfText
        '
        Me.chkEmailAttachmentsAtBeginningOfText.AutoSize = True
        Me.chkEmailAttachmentsAtBeginningOfText.Location = New System.Drawing.Point(96, 129)
        Me.chkEmailAttachmentsAtBeginningOfText.Name = "chkEmailAttachmentsAtBeginningOfText"
        Me.chkEmailAttachmentsAtBeginningOfText.Size = New System.Drawing.Size(330, 36)
        Me.chkEmailAttachmentsAtBeginningOfText.TabIndex = 0
        Me.chkEmailAttachmentsAtBeginningOfText.Text = "List Email Attachments"
        Me.chkEmailAttachmentsAtBeginningOfText.UseVisualStyleBackColor = True
        '
        'TabPage50
        '
        Me.TabPage50.Controls.Add(Me.grpEmailAttachmentsStrategy)
        Me.TabPage50.Controls.Add(Me.Label134)
        Me.TabPage50.Controls.Add(Me.comboEmailAttachmentsStrategy)
        Me.TabPage50.Location = New System.Drawing.Point(10, 49)
        Me.TabPage50.Name = "TabPage50"
        Me.TabPage50.Size = New System.Drawing.Size(3996, 1437)
        Me.TabPage50.TabIndex = 4
        Me.TabPage50.Text = "Email Folder Strategy"
        Me.TabPage50.UseVisualStyleBackColor = True
        '
        'grpEmailAttachmentsStrategy
        '
        Me.grpEmailAttachmentsStrategy.Controls.Add(Me.txtEmailAttachmentsCloudPath)
        Me.grpEmailAttachmentsStrategy.Controls.Add(Me.chkEmailAttachmentEnableCloud)
        Me.grpEmailAttachmentsStrategy.Controls.Add(Me.txtEmailAttachWarning)
        Me.grpEmailAttachmentsStrategy.Controls.Add(Me.Button7)
        Me.grpEmailAttachmentsStrategy.Controls.Add(Me.btnSelectEmailAttachmentFolder)
        Me.grpEmailAttachmentsStrategy.Controls.Add(Me.Label135)
        Me.grpEmailAttachmentsStrategy.Controls.Add(Me.txtEmailAttachmentsStrategyFolder)
        Me.grpEmailAttachmentsStrategy.Location = New System.Drawing.Point(133, 158)
        Me.grpEmailAttachmentsStrategy.Name = "grpEmailAttachmentsStrategy"
        Me.grpEmailAttachmentsStrategy.Size = New System.Drawing.Size(1729, 485)
        Me.grpEmailAttachmentsStrategy.TabIndex = 2
        Me.grpEmailAttachmentsStrategy.TabStop = False
        '
        'txtEmailAttachmentsCloudPath
        '
        Me.txtEmailAttachmentsCloudPath.Location = New System.Drawing.Point(203, 189)
        Me.txtEmailAttachmentsCloudPath.Name = "txtEmailAttachmentsCloudPath"
        Me.txtEmailAttachmentsCloudPath.Size = New System.Drawing.Size(1048, 38)
        Me.txtEmailAttachmentsCloudPath.TabIndex = 199
        '
        'chkEmailAttachmentEnableCloud
        '
        Me.chkEmailAttachmentEnableCloud.AutoSize = True
        Me.chkEmailAttachmentEnableCloud.Location = New System.Drawing.Point(99, 132)
        Me.chkEmailAttachmentEnableCloud.Name = "chkEmailAttachmentEnableCloud"
        Me.chkEmailAttachmentEnableCloud.Size = New System.Drawing.Size(493, 36)
        Me.chkEmailAttachmentEnableCloud.TabIndex = 198
        Me.chkEmailAttachmentEnableCloud.Text = "Add Cloud Path to History Body Text"
        Me.chkEmailAttachmentEnableCloud.UseVisualStyleBackColor = True
        '
        'txtEmailAttachWarning
        '
        Me.txtEmailAttachWarning.AcceptsReturn = True
        Me.txtEmailAttachWarning.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtEmailAttachWarning.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEmailAttachWarning.ForeColor = System.Drawing.Color.White
        Me.txtEmailAttachWarning.Location = New System.Drawing.Point(127, 406)
        Me.txtEmailAttachWarning.Multiline = True
        Me.txtEmailAttachWarning.Name = "txtEmailAttachWarning"
        Me.txtEmailAttachWarning.Size = New System.Drawing.Size(1334, 67)
        Me.txtEmailAttachWarning.TabIndex = 197
        Me.txtEmailAttachWarning.Text = "torvolio Sync Email Attachment Strategy is Disabled"
        Me.txtEmailAttachWarning.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtEmailAttachWarning.Visible = False
        '
        'Button7
        '
        Me.Button7.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button7.Location = New System.Drawing.Point(23, 328)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(1563, 62)
        Me.Button7.TabIndex = 4
        Me.Button7.Text = "Click Here for a Video Tutorial on the AWESOME torvolio Sync Email Attachments Strateg" &
    "y"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'btnSelectEmailAttachmentFolder
        '
        Me.btnSelectEmailAttachmentFolder.Location = New System.Drawing.Point(1500, 41)
        Me.btnSelectEmailAttachmentFolder.Name = "btnSelectEmailAttachmentFolder"
        Me.btnSelectEmailAttachmentFolder.Size = New System.Drawing.Size(195, 65)
        Me.btnSelectEmailAttachmentFolder.TabIndex = 2
        Me.btnSelectEmailAttachmentFolder.Text = "Browse"
        Me.btnSelectEmailAttachmentFolder.UseVisualStyleBackColor = True
        '
        'Label135
        '
        Me.Label135.AutoSize = True
        Me.Label135.Location = New System.Drawing.Point(16, 54)
        Me.Label135.Name = "Label135"
        Me.Label135.Size = New System.Drawing.Size(396, 32)
        Me.Label135.TabIndex = 1
        Me.Label135.Text = "Destination Attachments Folder"
        '
        'txtEmailAttachmentsStrategyFolder
        '
        Me.txtEmailAttachmentsStrategyFolder.Location = New System.Drawing.Point(437, 49)
        Me.txtEmailAttachmentsStrategyFolder.Name = "txtEmailAttachmentsStrategyFolder"
        Me.txtEmailAttachmentsStrategyFolder.ReadOnly = True
        Me.txtEmailAttachmentsStrategyFolder.Size = New System.Drawing.Size(1048, 38)
        Me.txtEmailAttachmentsStrategyFolder.TabIndex = 0
        '
        'Label134
        '
        Me.Label134.AutoSize = True
        Me.Label134.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label134.Location = New System.Drawing.Point(29, 23)
        Me.Label134.Name = "Label134"
        Me.Label134.Size = New System.Drawing.Size(389, 33)
        Me.Label134.TabIndex = 1
        Me.Label134.Text = "Email Attachments Strategy"
        '
        'comboEmailAttachmentsStrategy
        '
        Me.comboEmailAttachmentsStrategy.FormattingEnabled = True
        Me.comboEmailAttachmentsStrategy.Items.AddRange(New Object() {"Use Act! Attachment Strategy Mechanism", "Use torvolio Sync Attachment Strategy Mechanism"})
        Me.comboEmailAttachmentsStrategy.Location = New System.Drawing.Point(70, 90)
        Me.comboEmailAttachmentsStrategy.Name = "comboEmailAttachmentsStrategy"
        Me.comboEmailAttachmentsStrategy.Size = New System.Drawing.Size(856, 40)
        Me.comboEmailAttachmentsStrategy.TabIndex = 0
        '
        'QuickCustomMap
        '
        Me.QuickCustomMap.BackColor = System.Drawing.SystemColors.Control
        Me.QuickCustomMap.Cursor = System.Windows.Forms.Cursors.Default
        Me.QuickCustomMap.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.QuickCustomMap.ForeColor = System.Drawing.SystemColors.ControlText
        Me.QuickCustomMap.Location = New System.Drawing.Point(2454, 28)
        Me.QuickCustomMap.Name = "QuickCustomMap"
        Me.QuickCustomMap.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.QuickCustomMap.Size = New System.Drawing.Size(245, 130)
        Me.QuickCustomMap.TabIndex = 99
        Me.QuickCustomMap.Text = "Quick Custom Map"
        Me.ToolTip1.SetToolTip(Me.QuickCustomMap, "Click to generate a quick custom field map")
        Me.QuickCustomMap.UseVisualStyleBackColor = False
        Me.QuickCustomMap.Visible = False
        '
        'txtAdminUsername
        '
        Me.txtAdminUsername.AcceptsReturn = True
        Me.txtAdminUsername.BackColor = System.Drawing.SystemColors.Window
        Me.txtAdminUsername.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAdminUsername.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAdminUsername.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAdminUsername.Location = New System.Drawing.Point(718, 75)
        Me.txtAdminUsername.MaxLength = 0
        Me.txtAdminUsername.Name = "txtAdminUsername"
        Me.txtAdminUsername.ReadOnly = True
        Me.txtAdminUsername.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAdminUsername.Size = New System.Drawing.Size(499, 38)
        Me.txtAdminUsername.TabIndex = 11
        '
        'BrowseForDatabase
        '
        Me.BrowseForDatabase.BackColor = System.Drawing.SystemColors.Control
        Me.BrowseForDatabase.Cursor = System.Windows.Forms.Cursors.Default
        Me.BrowseForDatabase.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BrowseForDatabase.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BrowseForDatabase.Location = New System.Drawing.Point(1498, 28)
        Me.BrowseForDatabase.Name = "BrowseForDatabase"
        Me.BrowseForDatabase.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BrowseForDatabase.Size = New System.Drawing.Size(163, 47)
        Me.BrowseForDatabase.TabIndex = 1
        Me.BrowseForDatabase.Text = "Browse"
        Me.BrowseForDatabase.UseVisualStyleBackColor = False
        '
        'txtDatabase
        '
        Me.txtDatabase.AcceptsReturn = True
        Me.txtDatabase.BackColor = System.Drawing.SystemColors.Window
        Me.txtDatabase.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDatabase.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDatabase.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDatabase.Location = New System.Drawing.Point(718, 28)
        Me.txtDatabase.MaxLength = 0
        Me.txtDatabase.Name = "txtDatabase"
        Me.txtDatabase.ReadOnly = True
        Me.txtDatabase.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDatabase.Size = New System.Drawing.Size(769, 38)
        Me.txtDatabase.TabIndex = 0
        '
        'lblACTUsername
        '
        Me.lblACTUsername.BackColor = System.Drawing.SystemColors.Control
        Me.lblACTUsername.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblACTUsername.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblACTUsername.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblACTUsername.Location = New System.Drawing.Point(406, 75)
        Me.lblACTUsername.Name = "lblACTUsername"
        Me.lblACTUsername.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblACTUsername.Size = New System.Drawing.Size(260, 36)
        Me.lblACTUsername.TabIndex = 9
        Me.lblACTUsername.Text = "Admin Username"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(406, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(208, 42)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Act! Database"
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuTools, Me.mnuHelp, Me.popupfieldoptions, Me.popupOutlookUserFields, Me.mnuRegistration})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem122, Me.mnuExit})
        Me.mnuFile.Text = "File"
        '
        'MenuItem122
        '
        Me.MenuItem122.Index = 0
        Me.MenuItem122.Text = "Select Index Database"
        '
        'mnuExit
        '
        Me.mnuExit.Index = 1
        Me.mnuExit.Text = "Exit"
        '
        'mnuTools
        '
        Me.mnuTools.Index = 1
        Me.mnuTools.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem14, Me.MenuItem13, Me.MenuItem10, Me.MenuItem5, Me.MenuItem32, Me.MenuItem55, Me.MenuItem2, Me.MenuItem50, Me.MenuItem80, Me.MenuItem85, Me.MenuItem66, Me.MenuItem159, Me.MenuItem86, Me.MenuItem60, Me.MenuItem84, Me.MenuItem91, Me.MenuDel5, Me.MenuEmailStatusNotifier})
        Me.mnuTools.Text = "Tools"
        '
        'MenuItem14
        '
        Me.MenuItem14.Index = 0
        Me.MenuItem14.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem177, Me.MenuItem36, Me.MenuItem31, Me.MenuItem8, Me.MenuItem44, Me.MenuItem34, Me.MenuItem12, Me.MenuItem134, Me.MenuItem145, Me.MenuItem38, Me.MenuItem15})
        Me.MenuItem14.Text = "Background Processing"
        '
        'MenuItem177
        '
        Me.MenuItem177.Index = 0
        Me.MenuItem177.Text = "Sync Now"
        '
        'MenuItem36
        '
        Me.MenuItem36.Index = 1
        Me.MenuItem36.Text = "Timing/Log Settings"
        '
        'MenuItem31
        '
        Me.MenuItem31.Index = 2
        Me.MenuItem31.Text = "-"
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 3
        Me.MenuItem8.Text = "Stop Ongoing Sync"
        '
        'MenuItem44
        '
        Me.MenuItem44.Index = 4
        Me.MenuItem44.Text = "-"
        '
        'MenuItem34
        '
        Me.MenuItem34.Index = 5
        Me.MenuItem34.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem213, Me.MenuItem214, Me.MenuItem217, Me.MenuItem215, Me.MenuItem216, Me.MenuItem229, Me.MenuItem230})
        Me.MenuItem34.Text = "torvolio Sync Windows Service"
        '
        'MenuItem213
        '
        Me.MenuItem213.Index = 0
        Me.MenuItem213.Text = "Register torvolio Sync Service"
        '
        'MenuItem214
        '
        Me.MenuItem214.Index = 1
        Me.MenuItem214.Text = "Start torvolio Sync Service"
        '
        'MenuItem217
        '
        Me.MenuItem217.Index = 2
        Me.MenuItem217.Text = "-"
        '
        'MenuItem215
        '
        Me.MenuItem215.Index = 3
        Me.MenuItem215.Text = "Stop torvolio Sync Service"
        '
        'MenuItem216
        '
        Me.MenuItem216.Index = 4
        Me.MenuItem216.Text = "Unregister torvolio Sync Service"
        '
        'MenuItem229
        '
        Me.MenuItem229.Index = 5
        Me.MenuItem229.Text = "-"
        '
        'MenuItem230
        '
        Me.MenuItem230.Index = 6
        Me.MenuItem230.Text = "Name of Sync Service"
        '
        'MenuItem12
        '
        Me.MenuItem12.Index = 6
        Me.MenuItem12.Text = "-"
        '
        'MenuItem134
        '
        Me.MenuItem134.Index = 7
        Me.MenuItem134.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem218, Me.MenuItem220, Me.MenuItem219})
        Me.MenuItem134.Text = "torvolio Sync System Tray Background Manager"
        '
        'MenuItem218
        '
        Me.MenuItem218.Index = 0
        Me.MenuItem218.Text = "Install"
        '
        'MenuItem220
        '
        Me.MenuItem220.Index = 1
        Me.MenuItem220.Text = "-"
        '
        'MenuItem219
        '
        Me.MenuItem219.Index = 2
        Me.MenuItem219.Text = "Uninstall"
        '
        'MenuItem145
        '
        Me.MenuItem145.Index = 8
        Me.MenuItem145.Text = "-"
        '
        'MenuItem38
        '
        Me.MenuItem38.Index = 9
        Me.MenuItem38.Text = "Windows Services Admin (services.msc)"
        '
        'MenuItem15
        '
        Me.MenuItem15.Index = 10
        Me.MenuItem15.Text = "-"
        Me.MenuItem15.Visible = False
        '
        'MenuItem13
        '
        Me.MenuItem13.Index = 1
        Me.MenuItem13.Text = "-"
        '
        'MenuItem10
        '
        Me.MenuItem10.Index = 2
        Me.MenuItem10.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCustomUsers, Me.MenuChangeAdminLogin, Me.MenuChangeDatabasePath, Me.MenuDet6, Me.MenuItem11, Me.MenuItem186, Me.MenuItem185, Me.MenuItem224, Me.MenuItem204, Me.MenuItem205, Me.MenuDet7, Me.MenuAdd1Year, Me.MenuAdminAddUserLicenses, Me.MenuItem203, Me.MenuItem202, Me.MenuRemoveDuplicateUser, Me.MenuItem48, Me.MenuItem33, Me.MenuItem128, Me.MenuItem144, Me.MenuItem141, Me.MenuItem183, Me.MenuItem182, Me.MenuItem212})
        Me.MenuItem10.Text = "Administration"
        '
        'mnuCustomUsers
        '
        Me.mnuCustomUsers.Index = 0
        Me.mnuCustomUsers.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem124, Me.MenuItem46})
        Me.mnuCustomUsers.Text = "Custom Users"
        Me.mnuCustomUsers.Visible = False
        '
        'MenuItem124
        '
        Me.MenuItem124.Index = 0
        Me.MenuItem124.Text = "Add Custom User to User List..."
        '
        'MenuItem46
        '
        Me.MenuItem46.Index = 1
        Me.MenuItem46.Text = "Remove User from List ..."
        '
        'MenuChangeAdminLogin
        '
        Me.MenuChangeAdminLogin.Index = 1
        Me.MenuChangeAdminLogin.Text = "Change Administration Login"
        '
        'MenuChangeDatabasePath
        '
        Me.MenuChangeDatabasePath.Index = 2
        Me.MenuChangeDatabasePath.Text = "Change Database Path"
        '
        'MenuDet6
        '
        Me.MenuDet6.Index = 3
        Me.MenuDet6.Text = "-"
        '
        'MenuItem11
        '
        Me.MenuItem11.Index = 4
        Me.MenuItem11.Text = "Refresh Users"
        '
        'MenuItem186
        '
        Me.MenuItem186.Index = 5
        Me.MenuItem186.Text = "Refresh Contact Fields"
        '
        'MenuItem185
        '
        Me.MenuItem185.Index = 6
        Me.MenuItem185.Text = "Refresh Activities List and Fields"
        '
        'MenuItem224
        '
        Me.MenuItem224.Index = 7
        Me.MenuItem224.Text = "Refresh Activity and History Types"
        '
        'MenuItem204
        '
        Me.MenuItem204.Index = 8
        Me.MenuItem204.Text = "Refresh Opportunity Lists and Fields"
        '
        'MenuItem205
        '
        Me.MenuItem205.Index = 9
        Me.MenuItem205.Text = "Refresh Round Robbin User List"
        '
        'MenuDet7
        '
        Me.MenuDet7.Index = 10
        Me.MenuDet7.Text = "-"
        '
        'MenuAdd1Year
        '
        Me.MenuAdd1Year.Index = 11
        Me.MenuAdd1Year.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem180, Me.MenuItem178, Me.MenuItem179})
        Me.MenuAdd1Year.Text = "Add License Extension"
        '
        'MenuItem180
        '
        Me.MenuItem180.Index = 0
        Me.MenuItem180.Text = "Purchase"
        '
        'MenuItem178
        '
        Me.MenuItem178.Index = 1
        Me.MenuItem178.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem172, Me.MenuItem175, Me.MenuItem187, Me.MenuItem188})
        Me.MenuItem178.Text = "Request Unlock Code"
        '
        'MenuItem172
        '
        Me.MenuItem172.Index = 0
        Me.MenuItem172.Text = "1 Year License Extension"
        '
        'MenuItem175
        '
        Me.MenuItem175.Index = 1
        Me.MenuItem175.Text = "3-Month License Extension"
        '
        'MenuItem187
        '
        Me.MenuItem187.Index = 2
        Me.MenuItem187.Text = "6-Month License Extension"
        '
        'MenuItem188
        '
        Me.MenuItem188.Index = 3
        Me.MenuItem188.Text = "9-Month License Extension"
        '
        'MenuItem179
        '
        Me.MenuItem179.Index = 2
        Me.MenuItem179.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem171, Me.MenuItem169, Me.MenuItem189, Me.MenuItem190})
        Me.MenuItem179.Text = "Enter Unlock Code"
        '
        'MenuItem171
        '
        Me.MenuItem171.Index = 0
        Me.MenuItem171.Text = "1-Year License Extension"
        '
        'MenuItem169
        '
        Me.MenuItem169.Index = 1
        Me.MenuItem169.Text = "3-Month License Extension"
        '
        'MenuItem189
        '
        Me.MenuItem189.Index = 2
        Me.MenuItem189.Text = "6-Month License Extension"
        '
        'MenuItem190
        '
        Me.MenuItem190.Index = 3
        Me.MenuItem190.Text = "9-Month License Extension"
        '
        'MenuAdminAddUserLicenses
        '
        Me.MenuAdminAddUserLicenses.Index = 12
        Me.MenuAdminAddUserLicenses.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem16, Me.MenuItem25, Me.MenuItem17})
        Me.MenuAdminAddUserLicenses.Text = "Add User Licenses"
        '
        'MenuItem16
        '
        Me.MenuItem16.Index = 0
        Me.MenuItem16.Text = "Purchase"
        '
        'MenuItem25
        '
        Me.MenuItem25.Index = 1
        Me.MenuItem25.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem42, Me.MenuItem29, Me.MenuItem30, Me.MenuItem23, Me.MenuItem24})
        Me.MenuItem25.Text = "Request User Activation"
        '
        'MenuItem42
        '
        Me.MenuItem42.Index = 0
        Me.MenuItem42.Text = "Add 5-User License"
        '
        'MenuItem29
        '
        Me.MenuItem29.Index = 1
        Me.MenuItem29.Text = "Add 10-User License"
        '
        'MenuItem30
        '
        Me.MenuItem30.Index = 2
        Me.MenuItem30.Text = "Add 25-User License"
        '
        'MenuItem23
        '
        Me.MenuItem23.Index = 3
        Me.MenuItem23.Text = "Add 50-User License"
        '
        'MenuItem24
        '
        Me.MenuItem24.Index = 4
        Me.MenuItem24.Text = "Add 100-User license"
        Me.MenuItem24.Visible = False
        '
        'MenuItem17
        '
        Me.MenuItem17.Index = 2
        Me.MenuItem17.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem121, Me.MenuItem27, Me.MenuItem28, Me.MenuItem41, Me.MenuItem47})
        Me.MenuItem17.Text = "Enter Unlock Code"
        '
        'MenuItem121
        '
        Me.MenuItem121.Index = 0
        Me.MenuItem121.Text = "Add 5-User License"
        '
        'MenuItem27
        '
        Me.MenuItem27.Index = 1
        Me.MenuItem27.Text = "Add 10-User License"
        '
        'MenuItem28
        '
        Me.MenuItem28.Index = 2
        Me.MenuItem28.Text = "Add 25-User License"
        '
        'MenuItem41
        '
        Me.MenuItem41.Index = 3
        Me.MenuItem41.Text = "Add 50-User License"
        '
        'MenuItem47
        '
        Me.MenuItem47.Index = 4
        Me.MenuItem47.Text = "Add 100-User License"
        Me.MenuItem47.Visible = False
        '
        'MenuItem203
        '
        Me.MenuItem203.Index = 13
        Me.MenuItem203.Text = "-"
        '
        'MenuItem202
        '
        Me.MenuItem202.Index = 14
        Me.MenuItem202.Text = "Remove Non-Existent/Deleted Act! Users from User List"
        '
        'MenuRemoveDuplicateUser
        '
        Me.MenuRemoveDuplicateUser.Index = 15
        Me.MenuRemoveDuplicateUser.Text = "Remove Current Duplicate User..."
        '
        'MenuItem48
        '
        Me.MenuItem48.Index = 16
        Me.MenuItem48.Text = "-"
        '
        'MenuItem33
        '
        Me.MenuItem33.Index = 17
        Me.MenuItem33.Text = "Interface Password ..."
        '
        'MenuItem128
        '
        Me.MenuItem128.Index = 18
        Me.MenuItem128.Text = "Incidence Reports ..."
        Me.MenuItem128.Visible = False
        '
        'MenuItem144
        '
        Me.MenuItem144.Index = 19
        Me.MenuItem144.Text = "-"
        '
        'MenuItem141
        '
        Me.MenuItem141.Index = 20
        Me.MenuItem141.Text = "Copy User Settings ..."
        '
        'MenuItem183
        '
        Me.MenuItem183.Index = 21
        Me.MenuItem183.Text = "Retrieve Enabled User's Inbox/Sent Items  Defaults ..."
        Me.MenuItem183.Visible = False
        '
        'MenuItem182
        '
        Me.MenuItem182.Index = 22
        Me.MenuItem182.Text = "-"
        '
        'MenuItem212
        '
        Me.MenuItem212.Index = 23
        Me.MenuItem212.Text = "Resolve Incongruency"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 3
        Me.MenuItem5.Text = "-"
        Me.MenuItem5.Visible = False
        '
        'MenuItem32
        '
        Me.MenuItem32.Index = 4
        Me.MenuItem32.Text = "Folder Clean ..."
        '
        'MenuItem55
        '
        Me.MenuItem55.Index = 5
        Me.MenuItem55.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem56})
        Me.MenuItem55.Text = "Act!..."
        Me.MenuItem55.Visible = False
        '
        'MenuItem56
        '
        Me.MenuItem56.Index = 0
        Me.MenuItem56.Text = "Act! Cleaner"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 6
        Me.MenuItem2.Text = "Create Outlook Export Folder Tree ..."
        Me.MenuItem2.Visible = False
        '
        'MenuItem50
        '
        Me.MenuItem50.Index = 7
        Me.MenuItem50.Text = "Write Settings to File"
        Me.MenuItem50.Visible = False
        '
        'MenuItem80
        '
        Me.MenuItem80.Index = 8
        Me.MenuItem80.Text = "-"
        '
        'MenuItem85
        '
        Me.MenuItem85.Index = 9
        Me.MenuItem85.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem87, Me.MenuItem88})
        Me.MenuItem85.Text = "Processing"
        '
        'MenuItem87
        '
        Me.MenuItem87.Index = 0
        Me.MenuItem87.Text = "Process All Users"
        '
        'MenuItem88
        '
        Me.MenuItem88.Index = 1
        Me.MenuItem88.Text = "Process Selected User"
        '
    End Sub

End Class
