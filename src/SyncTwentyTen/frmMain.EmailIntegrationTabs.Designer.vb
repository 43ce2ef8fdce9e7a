Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.TabPage39.Controls.Add(Me.Label99)
        Me.TabPage39.Controls.Add(Me.txtACTEMailFieldID6)
        Me.TabPage39.Controls.Add(Me.txtACTEMailFieldID4)
        Me.TabPage39.Controls.Add(Me.Label118)
        Me.TabPage39.Controls.Add(Me.ComboEmailField5)
        Me.TabPage39.Controls.Add(Me.ComboEmailField6)
        Me.TabPage39.Controls.Add(Me.Label101)
        Me.TabPage39.Controls.Add(Me.txtACTEMailFieldID5)
        Me.TabPage39.Location = New System.Drawing.Point(10, 49)
        Me.TabPage39.Name = "TabPage39"
        Me.TabPage39.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage39.Size = New System.Drawing.Size(2136, 928)
        Me.TabPage39.TabIndex = 0
        Me.TabPage39.Text = "Email Fields to Search"
        Me.TabPage39.UseVisualStyleBackColor = True
        '
        'txtACTEMailFieldID10
        '
        Me.txtACTEMailFieldID10.Location = New System.Drawing.Point(1791, 359)
        Me.txtACTEMailFieldID10.Name = "txtACTEMailFieldID10"
        Me.txtACTEMailFieldID10.Size = New System.Drawing.Size(94, 38)
        Me.txtACTEMailFieldID10.TabIndex = 266
        Me.txtACTEMailFieldID10.Visible = False
        '
        'ComboEmailField1
        '
        Me.ComboEmailField1.FormattingEnabled = True
        Me.ComboEmailField1.Location = New System.Drawing.Point(296, 88)
        Me.ComboEmailField1.Name = "ComboEmailField1"
        Me.ComboEmailField1.Size = New System.Drawing.Size(533, 40)
        Me.ComboEmailField1.TabIndex = 0
        '
        'Label114
        '
        Me.Label114.AutoSize = True
        Me.Label114.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label114.Location = New System.Drawing.Point(991, 359)
        Me.Label114.Name = "Label114"
        Me.Label114.Size = New System.Drawing.Size(224, 33)
        Me.Label114.TabIndex = 265
        Me.Label114.Text = "Search Field 10"
        '
        'Label83
        '
        Me.Label83.AutoSize = True
        Me.Label83.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label83.Location = New System.Drawing.Point(34, 23)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(540, 33)
        Me.Label83.TabIndex = 222
        Me.Label83.Text = "Act! Fields to Search for Email Address"
        '
        'ComboEmailField10
        '
        Me.ComboEmailField10.FormattingEnabled = True
        Me.ComboEmailField10.Location = New System.Drawing.Point(1222, 354)
        Me.ComboEmailField10.Name = "ComboEmailField10"
        Me.ComboEmailField10.Size = New System.Drawing.Size(533, 40)
        Me.ComboEmailField10.TabIndex = 264
        '
        'Label86
        '
        Me.Label86.AutoSize = True
        Me.Label86.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label86.Location = New System.Drawing.Point(65, 101)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(208, 33)
        Me.Label86.TabIndex = 223
        Me.Label86.Text = "Search Field 1"
        '
        'txtACTEMailFieldID9
        '
        Me.txtACTEMailFieldID9.Location = New System.Drawing.Point(1791, 292)
        Me.txtACTEMailFieldID9.Name = "txtACTEMailFieldID9"
        Me.txtACTEMailFieldID9.Size = New System.Drawing.Size(94, 38)
        Me.txtACTEMailFieldID9.TabIndex = 263
        Me.txtACTEMailFieldID9.Visible = False
        '
        'txtACTEMailFieldID1
        '
        Me.txtACTEMailFieldID1.Location = New System.Drawing.Point(866, 93)
        Me.txtACTEMailFieldID1.Name = "txtACTEMailFieldID1"
        Me.txtACTEMailFieldID1.Size = New System.Drawing.Size(93, 38)
        Me.txtACTEMailFieldID1.TabIndex = 224
        Me.txtACTEMailFieldID1.Visible = False
        '
        'Label115
        '
        Me.Label115.AutoSize = True
        Me.Label115.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label115.Location = New System.Drawing.Point(991, 292)
        Me.Label115.Name = "Label115"
        Me.Label115.Size = New System.Drawing.Size(208, 33)
        Me.Label115.TabIndex = 262
        Me.Label115.Text = "Search Field 9"
        '
        'ComboEmailField2
        '
        Me.ComboEmailField2.FormattingEnabled = True
        Me.ComboEmailField2.Location = New System.Drawing.Point(296, 155)
        Me.ComboEmailField2.Name = "ComboEmailField2"
        Me.ComboEmailField2.Size = New System.Drawing.Size(533, 40)
        Me.ComboEmailField2.TabIndex = 225
        '
        'ComboEmailField9
        '
        Me.ComboEmailField9.FormattingEnabled = True
        Me.ComboEmailField9.Location = New System.Drawing.Point(1222, 289)
        Me.ComboEmailField9.Name = "ComboEmailField9"
        Me.ComboEmailField9.Size = New System.Drawing.Size(533, 40)
        Me.ComboEmailField9.TabIndex = 261
        '
        'Label87
        '
        Me.Label87.AutoSize = True
        Me.Label87.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label87.Location = New System.Drawing.Point(65, 168)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(208, 33)
        Me.Label87.TabIndex = 226
        Me.Label87.Text = "Search Field 2"
        '
        'txtACTEMailFieldID8
        '
        Me.txtACTEMailFieldID8.Location = New System.Drawing.Point(1791, 227)
        Me.txtACTEMailFieldID8.Name = "txtACTEMailFieldID8"
        Me.txtACTEMailFieldID8.Size = New System.Drawing.Size(94, 38)
        Me.txtACTEMailFieldID8.TabIndex = 260
        Me.txtACTEMailFieldID8.Visible = False
        '
        'txtACTEMailFieldID2
        '
        Me.txtACTEMailFieldID2.Location = New System.Drawing.Point(866, 160)
        Me.txtACTEMailFieldID2.Name = "txtACTEMailFieldID2"
        Me.txtACTEMailFieldID2.Size = New System.Drawing.Size(93, 38)
        Me.txtACTEMailFieldID2.TabIndex = 227
        Me.txtACTEMailFieldID2.Visible = False
        '
        'Label116
        '
        Me.Label116.AutoSize = True
        Me.Label116.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label116.Location = New System.Drawing.Point(991, 227)
        Me.Label116.Name = "Label116"
        Me.Label116.Size = New System.Drawing.Size(208, 33)
        Me.Label116.TabIndex = 259
        Me.Label116.Text = "Search Field 8"
        '
        'ComboEmailField3
        '
        Me.ComboEmailField3.FormattingEnabled = True
        Me.ComboEmailField3.Location = New System.Drawing.Point(296, 222)
        Me.ComboEmailField3.Name = "ComboEmailField3"
        Me.ComboEmailField3.Size = New System.Drawing.Size(533, 40)
        Me.ComboEmailField3.TabIndex = 228
        '
        'ComboEmailField8
        '
        Me.ComboEmailField8.FormattingEnabled = True
        Me.ComboEmailField8.Location = New System.Drawing.Point(1222, 222)
        Me.ComboEmailField8.Name = "ComboEmailField8"
        Me.ComboEmailField8.Size = New System.Drawing.Size(533, 40)
        Me.ComboEmailField8.TabIndex = 258
        '
        'Label98
        '
        Me.Label98.AutoSize = True
        Me.Label98.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label98.Location = New System.Drawing.Point(65, 235)
        Me.Label98.Name = "Label98"
        Me.Label98.Size = New System.Drawing.Size(208, 33)
        Me.Label98.TabIndex = 229
        Me.Label98.Text = "Search Field 3"
        '
        'txtACTEMailFieldID7
        '
        Me.txtACTEMailFieldID7.Location = New System.Drawing.Point(1791, 160)
        Me.txtACTEMailFieldID7.Name = "txtACTEMailFieldID7"
        Me.txtACTEMailFieldID7.Size = New System.Drawing.Size(94, 38)
        Me.txtACTEMailFieldID7.TabIndex = 257
        Me.txtACTEMailFieldID7.Visible = False
        '
        'txtACTEMailFieldID3
        '
        Me.txtACTEMailFieldID3.Location = New System.Drawing.Point(866, 227)
        Me.txtACTEMailFieldID3.Name = "txtACTEMailFieldID3"
        Me.txtACTEMailFieldID3.Size = New System.Drawing.Size(93, 38)
        Me.txtACTEMailFieldID3.TabIndex = 230
        Me.txtACTEMailFieldID3.Visible = False
        '
        'Label117
        '
        Me.Label117.AutoSize = True
        Me.Label117.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label117.Location = New System.Drawing.Point(991, 160)
        Me.Label117.Name = "Label117"
        Me.Label117.Size = New System.Drawing.Size(208, 33)
        Me.Label117.TabIndex = 256
        Me.Label117.Text = "Search Field 7"
        '
        'ComboEmailField4
        '
        Me.ComboEmailField4.FormattingEnabled = True
        Me.ComboEmailField4.Location = New System.Drawing.Point(296, 289)
        Me.ComboEmailField4.Name = "ComboEmailField4"
        Me.ComboEmailField4.Size = New System.Drawing.Size(533, 40)
        Me.ComboEmailField4.TabIndex = 231
        '
        'ComboEmailField7
        '
        Me.ComboEmailField7.FormattingEnabled = True
        Me.ComboEmailField7.Location = New System.Drawing.Point(1222, 155)
        Me.ComboEmailField7.Name = "ComboEmailField7"
        Me.ComboEmailField7.Size = New System.Drawing.Size(533, 40)
        Me.ComboEmailField7.TabIndex = 255
        '
        'Label99
        '
        Me.Label99.AutoSize = True
        Me.Label99.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label99.Location = New System.Drawing.Point(65, 300)
        Me.Label99.Name = "Label99"
        Me.Label99.Size = New System.Drawing.Size(208, 33)
        Me.Label99.TabIndex = 232
        Me.Label99.Text = "Search Field 4"
        '
        'txtACTEMailFieldID6
        '
        Me.txtACTEMailFieldID6.Location = New System.Drawing.Point(1791, 93)
        Me.txtACTEMailFieldID6.Name = "txtACTEMailFieldID6"
        Me.txtACTEMailFieldID6.Size = New System.Drawing.Size(94, 38)
        Me.txtACTEMailFieldID6.TabIndex = 254
        Me.txtACTEMailFieldID6.Visible = False
        '
        'txtACTEMailFieldID4
        '
        Me.txtACTEMailFieldID4.Location = New System.Drawing.Point(866, 292)
        Me.txtACTEMailFieldID4.Name = "txtACTEMailFieldID4"
        Me.txtACTEMailFieldID4.Size = New System.Drawing.Size(93, 38)
        Me.txtACTEMailFieldID4.TabIndex = 233
        Me.txtACTEMailFieldID4.Visible = False
        '
        'Label118
        '
        Me.Label118.AutoSize = True
        Me.Label118.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label118.Location = New System.Drawing.Point(991, 93)
        Me.Label118.Name = "Label118"
        Me.Label118.Size = New System.Drawing.Size(208, 33)
        Me.Label118.TabIndex = 253
        Me.Label118.Text = "Search Field 6"
        '
        'ComboEmailField5
        '
        Me.ComboEmailField5.FormattingEnabled = True
        Me.ComboEmailField5.Location = New System.Drawing.Point(296, 354)
        Me.ComboEmailField5.Name = "ComboEmailField5"
        Me.ComboEmailField5.Size = New System.Drawing.Size(533, 40)
        Me.ComboEmailField5.TabIndex = 234
        '
        'ComboEmailField6
        '
        Me.ComboEmailField6.FormattingEnabled = True
        Me.ComboEmailField6.Location = New System.Drawing.Point(1222, 88)
        Me.ComboEmailField6.Name = "ComboEmailField6"
        Me.ComboEmailField6.Size = New System.Drawing.Size(533, 40)
        Me.ComboEmailField6.TabIndex = 252
        '
        'Label101
        '
        Me.Label101.AutoSize = True
        Me.Label101.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label101.Location = New System.Drawing.Point(65, 367)
        Me.Label101.Name = "Label101"
        Me.Label101.Size = New System.Drawing.Size(208, 33)
        Me.Label101.TabIndex = 235
        Me.Label101.Text = "Search Field 5"
        '
        'txtACTEMailFieldID5
        '
        Me.txtACTEMailFieldID5.Location = New System.Drawing.Point(866, 359)
        Me.txtACTEMailFieldID5.Name = "txtACTEMailFieldID5"
        Me.txtACTEMailFieldID5.Size = New System.Drawing.Size(93, 38)
        Me.txtACTEMailFieldID5.TabIndex = 236
        Me.txtACTEMailFieldID5.Visible = False
        '
        'TabPage40
        '
        Me.TabPage40.Controls.Add(Me.TabControl5)
        Me.TabPage40.Location = New System.Drawing.Point(10, 49)
        Me.TabPage40.Name = "TabPage40"
        Me.TabPage40.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage40.Size = New System.Drawing.Size(2136, 928)
        Me.TabPage40.TabIndex = 1
        Me.TabPage40.Text = "Email Integration Settings"
        Me.TabPage40.UseVisualStyleBackColor = True
        '
        'TabControl5
        '
        Me.TabControl5.Controls.Add(Me.TabPage28)
        Me.TabControl5.Controls.Add(Me.TabPage29)
        Me.TabControl5.Controls.Add(Me.TabPage38)
        Me.TabControl5.Controls.Add(Me.TabPage43)
        Me.TabControl5.Controls.Add(Me.TabPage32)
        Me.TabControl5.Controls.Add(Me.TabPage44)
        Me.TabControl5.Controls.Add(Me.TabPage31)
        Me.TabControl5.Location = New System.Drawing.Point(5, 13)
        Me.TabControl5.Name = "TabControl5"
        Me.TabControl5.SelectedIndex = 0
        Me.TabControl5.Size = New System.Drawing.Size(2140, 938)
        Me.TabControl5.TabIndex = 226
        '
        'TabPage28
        '
        Me.TabPage28.Controls.Add(Me.txtEmailManagerName)
        Me.TabPage28.Controls.Add(Me.Label147)
        Me.TabPage28.Controls.Add(Me.chkEnableIntegrationEndDate)
        Me.TabPage28.Controls.Add(Me.dEmailIntegrationEndDate)
        Me.TabPage28.Controls.Add(Me.lblIntegrationEndDate)
        Me.TabPage28.Controls.Add(Me.chkDoNotIntegrateIfCategoriesIsEmpty)
        Me.TabPage28.Controls.Add(Me.chkScanEmailCategoryFieldForHistory)
        Me.TabPage28.Controls.Add(Me.Label141)
        Me.TabPage28.Controls.Add(Me.ComboDefaultSentItemsActivity)
        Me.TabPage28.Controls.Add(Me.Label142)
        Me.TabPage28.Controls.Add(Me.Label143)
        Me.TabPage28.Controls.Add(Me.ComboDefaultInboxActivity)
        Me.TabPage28.Controls.Add(Me.Label144)
        Me.TabPage28.Controls.Add(Me.ComboSentItemsHistoryType)
        Me.TabPage28.Controls.Add(Me.ComboInboxHistoryType)
        Me.TabPage28.Controls.Add(Me.Label145)
        Me.TabPage28.Controls.Add(Me.Label146)
        Me.TabPage28.Controls.Add(Me.chkAttachEmailToCompany)
        Me.TabPage28.Controls.Add(Me.txtEmailMatchupDatabase)
        Me.TabPage28.Controls.Add(Me.Label132)
        Me.TabPage28.Controls.Add(Me.txtEmailManagerID)
        Me.TabPage28.Controls.Add(Me.btnSelectAvatarForEmail)
        Me.TabPage28.Controls.Add(Me.lblAvatarEmail)
        Me.TabPage28.Controls.Add(Me.ComboUseACTLogin)
        Me.TabPage28.Controls.Add(Me.Label81)
        Me.TabPage28.Controls.Add(Me.Label63)
        Me.TabPage28.Controls.Add(Me.txtSentItemsStoreName)
        Me.TabPage28.Controls.Add(Me.txtInboxStoreName)
        Me.TabPage28.Controls.Add(Me.PictureBox11)
        Me.TabPage28.Controls.Add(Me.chkScanEmailSubfolders)
        Me.TabPage28.Controls.Add(Me.PictureBox10)
        Me.TabPage28.Controls.Add(Me.PictureBox9)
        Me.TabPage28.Controls.Add(Me.chkEmailIntegrationDateAutoUpdate)
        Me.TabPage28.Controls.Add(Me.txtEmailActIncludeFieldID)
        Me.TabPage28.Controls.Add(Me.chkAttachEmailToContact)
        Me.TabPage28.Controls.Add(Me.txtSentItemsDestinationFolderStoreID)
        Me.TabPage28.Controls.Add(Me.txtSentItemsDestinationFolderEntryID)
        Me.TabPage28.Controls.Add(Me.txtEmailActExcludeFieldID)
        Me.TabPage28.Controls.Add(Me.txtInboxDestinationFolderStoreID)
        Me.TabPage28.Controls.Add(Me.txtInboxDestinationFolderEntryID)
        Me.TabPage28.Controls.Add(Me.txtEmailSentItemsStoreID)
        Me.TabPage28.Controls.Add(Me.txtEmailSentItemsEntryID)
        Me.TabPage28.Controls.Add(Me.txtEmailInboxStoreID)
        Me.TabPage28.Controls.Add(Me.txtEmailInboxEntryID)
        Me.TabPage28.Controls.Add(Me.chkEmailIntegrationEnabled)
        Me.TabPage28.Controls.Add(Me.dEmailIntegrationStartDate)
        Me.TabPage28.Controls.Add(Me.Label94)
        Me.TabPage28.Controls.Add(Me.chkEmailExtractText)
        Me.TabPage28.Controls.Add(Me.txtEmailInboxName)
        Me.TabPage28.Controls.Add(Me.lblInboxEmail)
        Me.TabPage28.Controls.Add(Me.PictureBox3)
        Me.TabPage28.Controls.Add(Me.PictureBox5)
        Me.TabPage28.Controls.Add(Me.txtEmailSentItemsName)
        Me.TabPage28.Controls.Add(Me.lblSentItemsEmail)
        Me.TabPage28.Location = New System.Drawing.Point(10, 49)
        Me.TabPage28.Name = "TabPage28"
        Me.TabPage28.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage28.Size = New System.Drawing.Size(2120, 879)
        Me.TabPage28.TabIndex = 0
        Me.TabPage28.Text = "Folders and Integration"
        Me.TabPage28.UseVisualStyleBackColor = True
        '
        'txtEmailManagerName
        '
        Me.txtEmailManagerName.Location = New System.Drawing.Point(341, 816)
        Me.txtEmailManagerName.Name = "txtEmailManagerName"
        Me.txtEmailManagerName.ReadOnly = True
        Me.txtEmailManagerName.Size = New System.Drawing.Size(273, 38)
        Me.txtEmailManagerName.TabIndex = 429
        Me.txtEmailManagerName.Visible = False
        '
        'Label147
        '
        Me.Label147.AutoSize = True
        Me.Label147.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label147.Location = New System.Drawing.Point(1459, 111)
        Me.Label147.Name = "Label147"
        Me.Label147.Size = New System.Drawing.Size(318, 32)
        Me.Label147.TabIndex = 428
        Me.Label147.Text = "Integration Starting Date"
        '
        'chkEnableIntegrationEndDate
        '
        Me.chkEnableIntegrationEndDate.AutoSize = True
        Me.chkEnableIntegrationEndDate.Location = New System.Drawing.Point(1487, 279)
        Me.chkEnableIntegrationEndDate.Name = "chkEnableIntegrationEndDate"
        Me.chkEnableIntegrationEndDate.Size = New System.Drawing.Size(396, 36)
        Me.chkEnableIntegrationEndDate.TabIndex = 427
        Me.chkEnableIntegrationEndDate.Text = "Enable Integration End Date"
        Me.chkEnableIntegrationEndDate.UseVisualStyleBackColor = True
        Me.chkEnableIntegrationEndDate.Visible = False
        '
        'dEmailIntegrationEndDate
        '
        Me.dEmailIntegrationEndDate.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dEmailIntegrationEndDate.Location = New System.Drawing.Point(1633, 380)
        Me.dEmailIntegrationEndDate.Name = "dEmailIntegrationEndDate"
        Me.dEmailIntegrationEndDate.Size = New System.Drawing.Size(221, 38)
        Me.dEmailIntegrationEndDate.TabIndex = 426
        Me.dEmailIntegrationEndDate.Visible = False
        '
        'lblIntegrationEndDate
        '
        Me.lblIntegrationEndDate.AutoSize = True
        Me.lblIntegrationEndDate.Location = New System.Drawing.Point(1570, 328)
        Me.lblIntegrationEndDate.Name = "lblIntegrationEndDate"
        Me.lblIntegrationEndDate.Size = New System.Drawing.Size(266, 32)
        Me.lblIntegrationEndDate.TabIndex = 425
        Me.lblIntegrationEndDate.Text = "Integration End Date"
        Me.lblIntegrationEndDate.Visible = False
        '
        'chkDoNotIntegrateIfCategoriesIsEmpty
        '
        Me.chkDoNotIntegrateIfCategoriesIsEmpty.AutoSize = True
        Me.chkDoNotIntegrateIfCategoriesIsEmpty.Location = New System.Drawing.Point(42, 661)
        Me.chkDoNotIntegrateIfCategoriesIsEmpty.Name = "chkDoNotIntegrateIfCategoriesIsEmpty"
        Me.chkDoNotIntegrateIfCategoriesIsEmpty.Size = New System.Drawing.Size(672, 36)
        Me.chkDoNotIntegrateIfCategoriesIsEmpty.TabIndex = 424
        Me.chkDoNotIntegrateIfCategoriesIsEmpty.Text = "Do Not Integrate Email If Categories Field is Empty"
        Me.chkDoNotIntegrateIfCategoriesIsEmpty.UseVisualStyleBackColor = True
        '
        'chkScanEmailCategoryFieldForHistory
        '
        Me.chkScanEmailCategoryFieldForHistory.AutoSize = True
        Me.chkScanEmailCategoryFieldForHistory.Location = New System.Drawing.Point(42, 602)
        Me.chkScanEmailCategoryFieldForHistory.Name = "chkScanEmailCategoryFieldForHistory"
        Me.chkScanEmailCategoryFieldForHistory.Size = New System.Drawing.Size(596, 36)
        Me.chkScanEmailCategoryFieldForHistory.TabIndex = 423
        Me.chkScanEmailCategoryFieldForHistory.Text = "Scan Email Categories Field for History Type"
        Me.chkScanEmailCategoryFieldForHistory.UseVisualStyleBackColor = True
        '
        'Label141
        '
        Me.Label141.AutoSize = True
        Me.Label141.Location = New System.Drawing.Point(96, 545)
        Me.Label141.Name = "Label141"
        Me.Label141.Size = New System.Drawing.Size(109, 32)
        Me.Label141.TabIndex = 422
        Me.Label141.Text = "Reason"
        '
        'ComboDefaultSentItemsActivity
        '
        Me.ComboDefaultSentItemsActivity.FormattingEnabled = True
        Me.ComboDefaultSentItemsActivity.Location = New System.Drawing.Point(224, 483)
        Me.ComboDefaultSentItemsActivity.Name = "ComboDefaultSentItemsActivity"
        Me.ComboDefaultSentItemsActivity.Size = New System.Drawing.Size(629, 40)
        Me.ComboDefaultSentItemsActivity.TabIndex = 421
        '
        'Label142
        '
        Me.Label142.AutoSize = True
        Me.Label142.Location = New System.Drawing.Point(96, 493)
        Me.Label142.Name = "Label142"
        Me.Label142.Size = New System.Drawing.Size(74, 32)
        Me.Label142.TabIndex = 420
        Me.Label142.Text = "Type"
        '
        'Label143
        '
        Me.Label143.AutoSize = True
        Me.Label143.Location = New System.Drawing.Point(94, 401)
        Me.Label143.Name = "Label143"
        Me.Label143.Size = New System.Drawing.Size(109, 32)
        Me.Label143.TabIndex = 419
        Me.Label143.Text = "Reason"
        '
        'ComboDefaultInboxActivity
        '
        Me.ComboDefaultInboxActivity.FormattingEnabled = True
        Me.ComboDefaultInboxActivity.Location = New System.Drawing.Point(224, 346)
        Me.ComboDefaultInboxActivity.Name = "ComboDefaultInboxActivity"
        Me.ComboDefaultInboxActivity.Size = New System.Drawing.Size(629, 40)
        Me.ComboDefaultInboxActivity.TabIndex = 418
        '
        'Label144
        '
        Me.Label144.AutoSize = True
        Me.Label144.Location = New System.Drawing.Point(94, 359)
        Me.Label144.Name = "Label144"
        Me.Label144.Size = New System.Drawing.Size(74, 32)
        Me.Label144.TabIndex = 417
        Me.Label144.Text = "Type"
        '
        'ComboSentItemsHistoryType
        '
        Me.ComboSentItemsHistoryType.FormattingEnabled = True
        Me.ComboSentItemsHistoryType.Location = New System.Drawing.Point(224, 542)
        Me.ComboSentItemsHistoryType.Name = "ComboSentItemsHistoryType"
        Me.ComboSentItemsHistoryType.Size = New System.Drawing.Size(629, 40)
        Me.ComboSentItemsHistoryType.TabIndex = 416
        '
        'ComboInboxHistoryType
        '
        Me.ComboInboxHistoryType.FormattingEnabled = True
        Me.ComboInboxHistoryType.Location = New System.Drawing.Point(224, 393)
        Me.ComboInboxHistoryType.Name = "ComboInboxHistoryType"
        Me.ComboInboxHistoryType.Size = New System.Drawing.Size(629, 40)
        Me.ComboInboxHistoryType.TabIndex = 415
        '
        'Label145
        '
        Me.Label145.AutoSize = True
        Me.Label145.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label145.Location = New System.Drawing.Point(36, 447)
        Me.Label145.Name = "Label145"
        Me.Label145.Size = New System.Drawing.Size(504, 32)
        Me.Label145.TabIndex = 414
        Me.Label145.Text = "Act! Default Sent Items History Type"
        '
        'Label146
        '
        Me.Label146.AutoSize = True
        Me.Label146.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label146.Location = New System.Drawing.Point(36, 300)
        Me.Label146.Name = "Label146"
        Me.Label146.Size = New System.Drawing.Size(434, 32)
        Me.Label146.TabIndex = 413
        Me.Label146.Text = "Act! Default Inbox History Type"
        '
        'chkAttachEmailToCompany
        '
        Me.chkAttachEmailToCompany.AutoSize = True
        Me.chkAttachEmailToCompany.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAttachEmailToCompany.Location = New System.Drawing.Point(663, 253)
        Me.chkAttachEmailToCompany.Name = "chkAttachEmailToCompany"
        Me.chkAttachEmailToCompany.Size = New System.Drawing.Size(395, 37)
        Me.chkAttachEmailToCompany.TabIndex = 297
        Me.chkAttachEmailToCompany.Text = "Attach Email to Company"
        Me.chkAttachEmailToCompany.UseVisualStyleBackColor = True
        Me.chkAttachEmailToCompany.Visible = False
        '
        'txtEmailMatchupDatabase
        '
        Me.txtEmailMatchupDatabase.Location = New System.Drawing.Point(497, 18)
        Me.txtEmailMatchupDatabase.Name = "txtEmailMatchupDatabase"
        Me.txtEmailMatchupDatabase.Size = New System.Drawing.Size(96, 38)
        Me.txtEmailMatchupDatabase.TabIndex = 296
        Me.txtEmailMatchupDatabase.Visible = False
        '
        'Label132
        '
        Me.Label132.AutoSize = True
        Me.Label132.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label132.Location = New System.Drawing.Point(29, 708)
        Me.Label132.Name = "Label132"
        Me.Label132.Size = New System.Drawing.Size(323, 33)
        Me.Label132.TabIndex = 295
        Me.Label132.Text = "Email Record Manager"
        '
        'txtEmailManagerID
        '
        Me.txtEmailManagerID.Location = New System.Drawing.Point(926, 1013)
        Me.txtEmailManagerID.Name = "txtEmailManagerID"
        Me.txtEmailManagerID.Size = New System.Drawing.Size(98, 38)
        Me.txtEmailManagerID.TabIndex = 294
        Me.txtEmailManagerID.Visible = False
        '
        'btnSelectAvatarForEmail
        '
        Me.btnSelectAvatarForEmail.BackColor = System.Drawing.SystemColors.Control
        Me.btnSelectAvatarForEmail.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnSelectAvatarForEmail.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelectAvatarForEmail.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSelectAvatarForEmail.Location = New System.Drawing.Point(786, 803)
        Me.btnSelectAvatarForEmail.Name = "btnSelectAvatarForEmail"
        Me.btnSelectAvatarForEmail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnSelectAvatarForEmail.Size = New System.Drawing.Size(196, 62)
        Me.btnSelectAvatarForEmail.TabIndex = 293
        Me.btnSelectAvatarForEmail.Text = "Select User"
        Me.btnSelectAvatarForEmail.UseVisualStyleBackColor = False
        Me.btnSelectAvatarForEmail.Visible = False
        '
        'lblAvatarEmail
        '
        Me.lblAvatarEmail.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAvatarEmail.Location = New System.Drawing.Point(37, 803)
        Me.lblAvatarEmail.Name = "lblAvatarEmail"
        Me.lblAvatarEmail.Size = New System.Drawing.Size(243, 68)
        Me.lblAvatarEmail.TabIndex = 291
        Me.lblAvatarEmail.Text = "User Name"
        Me.lblAvatarEmail.Visible = False
        '
        'ComboUseACTLogin
        '
        Me.ComboUseACTLogin.FormattingEnabled = True
        Me.ComboUseACTLogin.Items.AddRange(New Object() {"User Act! Username as Record Manager", "Use Act! Login as Record Manager", "Use Another User as Record Manager"})
        Me.ComboUseACTLogin.Location = New System.Drawing.Point(37, 749)
        Me.ComboUseACTLogin.Name = "ComboUseACTLogin"
        Me.ComboUseACTLogin.Size = New System.Drawing.Size(945, 40)
        Me.ComboUseACTLogin.TabIndex = 290
        Me.ComboUseACTLogin.Text = "Use Act! Login as Record Manager"
        '
        'Label81
        '
        Me.Label81.AutoSize = True
        Me.Label81.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label81.Location = New System.Drawing.Point(585, 57)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(173, 33)
        Me.Label81.TabIndex = 283
        Me.Label81.Text = "Store Name"
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label63.Location = New System.Drawing.Point(218, 57)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(187, 33)
        Me.Label63.TabIndex = 282
        Me.Label63.Text = "Folder Name"
        '
        'txtSentItemsStoreName
        '
        Me.txtSentItemsStoreName.Location = New System.Drawing.Point(593, 147)
        Me.txtSentItemsStoreName.Name = "txtSentItemsStoreName"
        Me.txtSentItemsStoreName.ReadOnly = True
        Me.txtSentItemsStoreName.Size = New System.Drawing.Size(434, 38)
        Me.txtSentItemsStoreName.TabIndex = 281
        Me.ToolTip1.SetToolTip(Me.txtSentItemsStoreName, "Sent Items Store Name")
        '
        'txtInboxStoreName
        '
        Me.txtInboxStoreName.Location = New System.Drawing.Point(593, 98)
        Me.txtInboxStoreName.Name = "txtInboxStoreName"
        Me.txtInboxStoreName.ReadOnly = True
        Me.txtInboxStoreName.Size = New System.Drawing.Size(434, 38)
        Me.txtInboxStoreName.TabIndex = 280
        Me.ToolTip1.SetToolTip(Me.txtInboxStoreName, "Inbox Store Name")
        '
        'PictureBox11
        '
        Me.PictureBox11.Image = CType(resources.GetObject("PictureBox11.Image"), System.Drawing.Image)
        Me.PictureBox11.Location = New System.Drawing.Point(1199, 98)
        Me.PictureBox11.Name = "PictureBox11"
        Me.PictureBox11.Size = New System.Drawing.Size(101, 75)
        Me.PictureBox11.TabIndex = 279
        Me.PictureBox11.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox11, "Retrieve Defaults for Inbox and Sent Items")
        Me.PictureBox11.Visible = False
        '
        'chkScanEmailSubfolders
        '
        Me.chkScanEmailSubfolders.AutoSize = True
        Me.chkScanEmailSubfolders.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkScanEmailSubfolders.Location = New System.Drawing.Point(663, 209)
        Me.chkScanEmailSubfolders.Name = "chkScanEmailSubfolders"
        Me.chkScanEmailSubfolders.Size = New System.Drawing.Size(360, 37)
        Me.chkScanEmailSubfolders.TabIndex = 278
        Me.chkScanEmailSubfolders.Text = "Scan Email Subfolders"
        Me.chkScanEmailSubfolders.UseVisualStyleBackColor = True
        '
        'PictureBox10
        '
        Me.PictureBox10.Image = My.Resources.CancelFolder2_16x16
        Me.PictureBox10.Location = New System.Drawing.Point(1123, 142)
        Me.PictureBox10.Name = "PictureBox10"
        Me.PictureBox10.Size = New System.Drawing.Size(60, 44)
        Me.PictureBox10.TabIndex = 277
        Me.PictureBox10.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox10, "Clear Sent Items Selection")
        '
        'PictureBox9
        '
        Me.PictureBox9.Image = My.Resources.CancelFolder2_16x16
        Me.PictureBox9.Location = New System.Drawing.Point(1123, 98)
        Me.PictureBox9.Name = "PictureBox9"
        Me.PictureBox9.Size = New System.Drawing.Size(60, 44)
        Me.PictureBox9.TabIndex = 276
        Me.PictureBox9.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox9, "Clear Inbox Selection")
        '
        'chkEmailIntegrationDateAutoUpdate
        '
        Me.chkEmailIntegrationDateAutoUpdate.AutoSize = True
        Me.chkEmailIntegrationDateAutoUpdate.Location = New System.Drawing.Point(1487, 209)
        Me.chkEmailIntegrationDateAutoUpdate.Name = "chkEmailIntegrationDateAutoUpdate"
        Me.chkEmailIntegrationDateAutoUpdate.Size = New System.Drawing.Size(349, 36)
        Me.chkEmailIntegrationDateAutoUpdate.TabIndex = 270
        Me.chkEmailIntegrationDateAutoUpdate.Text = "Enable Date Autoupdate"
        Me.chkEmailIntegrationDateAutoUpdate.UseVisualStyleBackColor = True
        '
        'txtEmailActIncludeFieldID
        '
        Me.txtEmailActIncludeFieldID.Location = New System.Drawing.Point(1596, 837)
        Me.txtEmailActIncludeFieldID.Name = "txtEmailActIncludeFieldID"
        Me.txtEmailActIncludeFieldID.Size = New System.Drawing.Size(180, 38)
        Me.txtEmailActIncludeFieldID.TabIndex = 269
        Me.txtEmailActIncludeFieldID.Visible = False
        '
        'chkAttachEmailToContact
        '
        Me.chkAttachEmailToContact.AutoSize = True
        Me.chkAttachEmailToContact.Location = New System.Drawing.Point(55, 253)
        Me.chkAttachEmailToContact.Name = "chkAttachEmailToContact"
        Me.chkAttachEmailToContact.Size = New System.Drawing.Size(386, 36)
        Me.chkAttachEmailToContact.TabIndex = 262
        Me.chkAttachEmailToContact.Text = "Attach Email to the Contact"
        Me.chkAttachEmailToContact.UseVisualStyleBackColor = True
        '
        'txtSentItemsDestinationFolderStoreID
        '
        Me.txtSentItemsDestinationFolderStoreID.Location = New System.Drawing.Point(1456, 669)
        Me.txtSentItemsDestinationFolderStoreID.Name = "txtSentItemsDestinationFolderStoreID"
        Me.txtSentItemsDestinationFolderStoreID.Size = New System.Drawing.Size(179, 38)
        Me.txtSentItemsDestinationFolderStoreID.TabIndex = 260
        Me.txtSentItemsDestinationFolderStoreID.Visible = False
        '
        'txtSentItemsDestinationFolderEntryID
        '
        Me.txtSentItemsDestinationFolderEntryID.Location = New System.Drawing.Point(1656, 579)
        Me.txtSentItemsDestinationFolderEntryID.Name = "txtSentItemsDestinationFolderEntryID"
        Me.txtSentItemsDestinationFolderEntryID.Size = New System.Drawing.Size(180, 38)
        Me.txtSentItemsDestinationFolderEntryID.TabIndex = 259
        Me.txtSentItemsDestinationFolderEntryID.Visible = False
        '
        'txtEmailActExcludeFieldID
        '
        Me.txtEmailActExcludeFieldID.Location = New System.Drawing.Point(1633, 772)
        Me.txtEmailActExcludeFieldID.Name = "txtEmailActExcludeFieldID"
        Me.txtEmailActExcludeFieldID.Size = New System.Drawing.Size(179, 38)
        Me.txtEmailActExcludeFieldID.TabIndex = 258
        Me.txtEmailActExcludeFieldID.Visible = False
        '
        'txtInboxDestinationFolderStoreID
        '
        Me.txtInboxDestinationFolderStoreID.Location = New System.Drawing.Point(1347, 21)
        Me.txtInboxDestinationFolderStoreID.Name = "txtInboxDestinationFolderStoreID"
        Me.txtInboxDestinationFolderStoreID.Size = New System.Drawing.Size(179, 38)
        Me.txtInboxDestinationFolderStoreID.TabIndex = 257
        Me.txtInboxDestinationFolderStoreID.Visible = False
        '
        'txtInboxDestinationFolderEntryID
        '
        Me.txtInboxDestinationFolderEntryID.Location = New System.Drawing.Point(1586, 21)
        Me.txtInboxDestinationFolderEntryID.Name = "txtInboxDestinationFolderEntryID"
        Me.txtInboxDestinationFolderEntryID.Size = New System.Drawing.Size(179, 38)
        Me.txtInboxDestinationFolderEntryID.TabIndex = 256
        Me.txtInboxDestinationFolderEntryID.Visible = False
        '
        'txtEmailSentItemsStoreID
        '
        Me.txtEmailSentItemsStoreID.Location = New System.Drawing.Point(1659, 708)
        Me.txtEmailSentItemsStoreID.Name = "txtEmailSentItemsStoreID"
        Me.txtEmailSentItemsStoreID.Size = New System.Drawing.Size(179, 38)
        Me.txtEmailSentItemsStoreID.TabIndex = 255
        Me.txtEmailSentItemsStoreID.Visible = False
        '
        'txtEmailSentItemsEntryID
        '
        Me.txtEmailSentItemsEntryID.Location = New System.Drawing.Point(1534, 710)
        Me.txtEmailSentItemsEntryID.Name = "txtEmailSentItemsEntryID"
        Me.txtEmailSentItemsEntryID.Size = New System.Drawing.Size(179, 38)
        Me.txtEmailSentItemsEntryID.TabIndex = 254
        Me.txtEmailSentItemsEntryID.Visible = False
        '
        'txtEmailInboxStoreID
        '
        Me.txtEmailInboxStoreID.Location = New System.Drawing.Point(1659, 661)
        Me.txtEmailInboxStoreID.Name = "txtEmailInboxStoreID"
        Me.txtEmailInboxStoreID.Size = New System.Drawing.Size(179, 38)
        Me.txtEmailInboxStoreID.TabIndex = 253
        Me.txtEmailInboxStoreID.Visible = False
        '
        'txtEmailInboxEntryID
        '
        Me.txtEmailInboxEntryID.Location = New System.Drawing.Point(1596, 599)
        Me.txtEmailInboxEntryID.Name = "txtEmailInboxEntryID"
        Me.txtEmailInboxEntryID.Size = New System.Drawing.Size(180, 38)
        Me.txtEmailInboxEntryID.TabIndex = 252
        Me.txtEmailInboxEntryID.Visible = False
        '
        'chkEmailIntegrationEnabled
        '
        Me.chkEmailIntegrationEnabled.AutoSize = True
        Me.chkEmailIntegrationEnabled.Location = New System.Drawing.Point(36, 13)
        Me.chkEmailIntegrationEnabled.Name = "chkEmailIntegrationEnabled"
        Me.chkEmailIntegrationEnabled.Size = New System.Drawing.Size(349, 36)
        Me.chkEmailIntegrationEnabled.TabIndex = 251
        Me.chkEmailIntegrationEnabled.Text = "Enable Email Integration"
        Me.chkEmailIntegrationEnabled.UseVisualStyleBackColor = True
        '
        'dEmailIntegrationStartDate
        '
        Me.dEmailIntegrationStartDate.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dEmailIntegrationStartDate.Location = New System.Drawing.Point(1487, 155)
        Me.dEmailIntegrationStartDate.Name = "dEmailIntegrationStartDate"
        Me.dEmailIntegrationStartDate.Size = New System.Drawing.Size(221, 38)
        Me.dEmailIntegrationStartDate.TabIndex = 241
        '
        'Label94
        '
        Me.Label94.AutoSize = True
        Me.Label94.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label94.Location = New System.Drawing.Point(1399, 65)
        Me.Label94.Name = "Label94"
        Me.Label94.Size = New System.Drawing.Size(341, 33)
        Me.Label94.TabIndex = 240
        Me.Label94.Text = "Integration Date Options"
        '
        'chkEmailExtractText
        '
        Me.chkEmailExtractText.AutoSize = True
        Me.chkEmailExtractText.Location = New System.Drawing.Point(55, 209)
        Me.chkEmailExtractText.Name = "chkEmailExtractText"
        Me.chkEmailExtractText.Size = New System.Drawing.Size(489, 36)
        Me.chkEmailExtractText.TabIndex = 214
        Me.chkEmailExtractText.Text = "Extract Email Text To History Details"
        Me.chkEmailExtractText.UseVisualStyleBackColor = True
        '
        'txtEmailInboxName
        '
        Me.txtEmailInboxName.AcceptsReturn = True
        Me.txtEmailInboxName.BackColor = System.Drawing.SystemColors.Window
        Me.txtEmailInboxName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtEmailInboxName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEmailInboxName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtEmailInboxName.Location = New System.Drawing.Point(226, 98)
        Me.txtEmailInboxName.MaxLength = 0
        Me.txtEmailInboxName.Name = "txtEmailInboxName"
        Me.txtEmailInboxName.ReadOnly = True
        Me.txtEmailInboxName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtEmailInboxName.Size = New System.Drawing.Size(343, 38)
        Me.txtEmailInboxName.TabIndex = 209
        Me.ToolTip1.SetToolTip(Me.txtEmailInboxName, "Inbox Folder Name")
        '
        'lblInboxEmail
        '
        Me.lblInboxEmail.BackColor = System.Drawing.Color.Transparent
        Me.lblInboxEmail.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInboxEmail.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInboxEmail.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInboxEmail.Location = New System.Drawing.Point(52, 98)
        Me.lblInboxEmail.Name = "lblInboxEmail"
        Me.lblInboxEmail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInboxEmail.Size = New System.Drawing.Size(159, 44)
        Me.lblInboxEmail.TabIndex = 210
        Me.lblInboxEmail.Text = "Inbox"
        Me.lblInboxEmail.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(1056, 98)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(41, 34)
        Me.PictureBox3.TabIndex = 211
        Me.PictureBox3.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox3, "Select the Inbox Folder")
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.Location = New System.Drawing.Point(1056, 142)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(52, 31)
        Me.PictureBox5.TabIndex = 208
        Me.PictureBox5.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox5, "Select the Sent Items Folder")
        '
        'txtEmailSentItemsName
        '
        Me.txtEmailSentItemsName.AcceptsReturn = True
        Me.txtEmailSentItemsName.BackColor = System.Drawing.SystemColors.Window
        Me.txtEmailSentItemsName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtEmailSentItemsName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEmailSentItemsName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtEmailSentItemsName.Location = New System.Drawing.Point(226, 145)
        Me.txtEmailSentItemsName.MaxLength = 0
        Me.txtEmailSentItemsName.Name = "txtEmailSentItemsName"
        Me.txtEmailSentItemsName.ReadOnly = True
        Me.txtEmailSentItemsName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtEmailSentItemsName.Size = New System.Drawing.Size(343, 38)
        Me.txtEmailSentItemsName.TabIndex = 206
        Me.ToolTip1.SetToolTip(Me.txtEmailSentItemsName, "Sent Items Folder Name")
        '
        'lblSentItemsEmail
        '
        Me.lblSentItemsEmail.BackColor = System.Drawing.Color.Transparent
        Me.lblSentItemsEmail.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSentItemsEmail.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSentItemsEmail.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSentItemsEmail.Location = New System.Drawing.Point(52, 142)
        Me.lblSentItemsEmail.Name = "lblSentItemsEmail"
        Me.lblSentItemsEmail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSentItemsEmail.Size = New System.Drawing.Size(198, 54)
        Me.lblSentItemsEmail.TabIndex = 207
        Me.lblSentItemsEmail.Text = "Sent Items"
        Me.lblSentItemsEmail.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TabPage29
        '
        Me.TabPage29.Controls.Add(Me.grpEmailParsingStrategy)
        Me.TabPage29.Controls.Add(Me.grpEmailAutoCreateContactOption)
        Me.TabPage29.Controls.Add(Me.chkInboxUseRecipients)
        Me.TabPage29.Controls.Add(Me.chkOnlyMatchIfNamesAndEmailAddressMatch)
        Me.TabPage29.Controls.Add(Me.chkMatchByFirstAndLastNames)
        Me.TabPage29.Controls.Add(Me.grpSubjectDelimiters)
        Me.TabPage29.Controls.Add(Me.Label125)
        Me.TabPage29.Controls.Add(Me.ComboEmailMatchingStrategy)
        Me.TabPage29.Controls.Add(Me.chkDetectBouncedEmails)
        Me.TabPage29.Controls.Add(Me.lblBouncedEmailUserSetting)
        Me.TabPage29.Controls.Add(Me.txtInboxActionsSetFieldID)
        Me.TabPage29.Controls.Add(Me.ComboInboxSetFieldAction)
        Me.TabPage29.Controls.Add(Me.Label84)
        Me.TabPage29.Controls.Add(Me.txtInboxActionsSetFieldValue)
        Me.TabPage29.Controls.Add(Me.Label102)
        Me.TabPage29.Controls.Add(Me.Label104)
        Me.TabPage29.Location = New System.Drawing.Point(10, 49)
        Me.TabPage29.Name = "TabPage29"
        Me.TabPage29.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage29.Size = New System.Drawing.Size(2120, 879)
        Me.TabPage29.TabIndex = 1
        Me.TabPage29.Text = "Inbox Settings"
        Me.TabPage29.UseVisualStyleBackColor = True
        '
        'grpEmailParsingStrategy
        '
        Me.grpEmailParsingStrategy.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.grpEmailParsingStrategy.Controls.Add(Me.ComboParseEmailFieldMatch)
        Me.grpEmailParsingStrategy.Controls.Add(Me.Label165)
        Me.grpEmailParsingStrategy.Controls.Add(Me.TabControl11)
        Me.grpEmailParsingStrategy.Controls.Add(Me.Label140)
        Me.grpEmailParsingStrategy.Controls.Add(Me.ComboSubjectMatchStrategy)
        Me.grpEmailParsingStrategy.Controls.Add(Me.Button60)
        Me.grpEmailParsingStrategy.Controls.Add(Me.txtTestEmailText)
        Me.grpEmailParsingStrategy.Controls.Add(Me.ComboDuplicateAction)
        Me.grpEmailParsingStrategy.Controls.Add(Me.Label137)
        Me.grpEmailParsingStrategy.Controls.Add(Me.txtSubjectLineMatch)
        Me.grpEmailParsingStrategy.Controls.Add(Me.Label136)
        Me.grpEmailParsingStrategy.Location = New System.Drawing.Point(36, 240)
        Me.grpEmailParsingStrategy.Name = "grpEmailParsingStrategy"
        Me.grpEmailParsingStrategy.Size = New System.Drawing.Size(2055, 576)
        Me.grpEmailParsingStrategy.TabIndex = 298
        Me.grpEmailParsingStrategy.TabStop = False
        Me.grpEmailParsingStrategy.Text = "Email Parsing Strategy"
        '
        'ComboParseEmailFieldMatch
        '
        Me.ComboParseEmailFieldMatch.FormattingEnabled = True
        Me.ComboParseEmailFieldMatch.Items.AddRange(New Object() {"Subject", "Email From Address", "Email To Address"})
        Me.ComboParseEmailFieldMatch.Location = New System.Drawing.Point(182, 44)
        Me.ComboParseEmailFieldMatch.Name = "ComboParseEmailFieldMatch"
        Me.ComboParseEmailFieldMatch.Size = New System.Drawing.Size(434, 40)
        Me.ComboParseEmailFieldMatch.TabIndex = 282
        Me.ComboParseEmailFieldMatch.Text = "Subject"
        '
        'Label165
        '
        Me.Label165.AutoSize = True
        Me.Label165.Location = New System.Drawing.Point(31, 54)
        Me.Label165.Name = "Label165"
        Me.Label165.Size = New System.Drawing.Size(119, 32)
        Me.Label165.TabIndex = 281
        Me.Label165.Text = "Identifier"
        '
        'TabControl11
        '
        Me.TabControl11.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.TabControl11.Controls.Add(Me.TabPage53)
        Me.TabControl11.Controls.Add(Me.TabPage55)
        Me.TabControl11.Location = New System.Drawing.Point(23, 207)
        Me.TabControl11.Name = "TabControl11"
        Me.TabControl11.SelectedIndex = 0
        Me.TabControl11.Size = New System.Drawing.Size(1947, 369)
        Me.TabControl11.TabIndex = 280
        '
        'TabPage53
        '
        Me.TabPage53.Controls.Add(Me.ListACTFieldMatch)
        Me.TabPage53.Location = New System.Drawing.Point(10, 49)
        Me.TabPage53.Name = "TabPage53"
        Me.TabPage53.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage53.Size = New System.Drawing.Size(1927, 310)
        Me.TabPage53.TabIndex = 0
        Me.TabPage53.Text = "Contact"
        Me.TabPage53.UseVisualStyleBackColor = True
        '
        'ListACTFieldMatch
        '
        Me.ListACTFieldMatch.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.ListACTFieldMatch.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader25, Me.ColumnHeader26, Me.ColumnHeader27, Me.ColumnHeader29, Me.ColumnHeader28, Me.ColumnHeader30})
        Me.ListACTFieldMatch.ContextMenuStrip = Me.mnuEmailParsingStrategy
        Me.ListACTFieldMatch.FullRowSelect = True
        Me.ListACTFieldMatch.HideSelection = False
        Me.ListACTFieldMatch.Location = New System.Drawing.Point(0, 0)
        Me.ListACTFieldMatch.MultiSelect = False
        Me.ListACTFieldMatch.Name = "ListACTFieldMatch"
        Me.ListACTFieldMatch.Size = New System.Drawing.Size(1826, 155)
        Me.ListACTFieldMatch.TabIndex = 0
        Me.ListACTFieldMatch.UseCompatibleStateImageBehavior = False
        Me.ListACTFieldMatch.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader25
        '
        Me.ColumnHeader25.Text = "Act! Field"
        Me.ColumnHeader25.Width = 141
        '
        'ColumnHeader26
        '
        Me.ColumnHeader26.Text = "Search Label"
        Me.ColumnHeader26.Width = 145
        '
        'ColumnHeader27
        '
        Me.ColumnHeader27.Text = "End Label"
        Me.ColumnHeader27.Width = 132
        '
        'ColumnHeader29
        '
        Me.ColumnHeader29.Text = "String Action"
        Me.ColumnHeader29.Width = 90
        '
        'ColumnHeader28
        '
        Me.ColumnHeader28.Text = "Act! Default"
        Me.ColumnHeader28.Width = 110
        '
        'ColumnHeader30
        '
        Me.ColumnHeader30.Text = "Note"
        Me.ColumnHeader30.Width = 47
        '
        'mnuEmailParsingStrategy
        '
        Me.mnuEmailParsingStrategy.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.mnuEmailParsingStrategy.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddEditSearchLabelToolStripMenuItem, Me.ToolStripMenuItem2, Me.StringActionToolStripMenuItem, Me.ToolStripMenuItem3, Me.ToolStripMenuItem4, Me.ToolStripSeparator2, Me.ToolStripMenuItem1, Me.ToolStripSeparator1, Me.ToolsToolStripMenuItem, Me.ToolStripMenuItem8, Me.ViewActColumnNameToolStripMenuItem})
        Me.mnuEmailParsingStrategy.Name = "mnuEmailParsingStrategy"
        Me.mnuEmailParsingStrategy.Size = New System.Drawing.Size(298, 406)
        '
        'AddEditSearchLabelToolStripMenuItem
        '
        Me.AddEditSearchLabelToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddEditToolStripMenuItem, Me.SetDefaultToolStripMenuItem})
        Me.AddEditSearchLabelToolStripMenuItem.Name = "AddEditSearchLabelToolStripMenuItem"
        Me.AddEditSearchLabelToolStripMenuItem.Size = New System.Drawing.Size(297, 48)
        Me.AddEditSearchLabelToolStripMenuItem.Text = "1. Search Label"
        '
        'AddEditToolStripMenuItem
        '
        Me.AddEditToolStripMenuItem.Name = "AddEditToolStripMenuItem"
        Me.AddEditToolStripMenuItem.Size = New System.Drawing.Size(329, 54)
        Me.AddEditToolStripMenuItem.Text = "Add/Edit"
        '
        'SetDefaultToolStripMenuItem
        '
        Me.SetDefaultToolStripMenuItem.Name = "SetDefaultToolStripMenuItem"
        Me.SetDefaultToolStripMenuItem.Size = New System.Drawing.Size(329, 54)
        Me.SetDefaultToolStripMenuItem.Text = "Set Default"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddEditToolStripMenuItem1, Me.SetDefaultEndOfLineToolStripMenuItem, Me.EndOfLinechr10ToolStripMenuItem})
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(297, 48)
        Me.ToolStripMenuItem2.Text = "2. End Label"
        '
        'AddEditToolStripMenuItem1
        '
        Me.AddEditToolStripMenuItem1.Name = "AddEditToolStripMenuItem1"
        Me.AddEditToolStripMenuItem1.Size = New System.Drawing.Size(608, 54)
        Me.AddEditToolStripMenuItem1.Text = "Add/Edit"
        '
        'SetDefaultEndOfLineToolStripMenuItem
        '
        Me.SetDefaultEndOfLineToolStripMenuItem.Name = "SetDefaultEndOfLineToolStripMenuItem"
        Me.SetDefaultEndOfLineToolStripMenuItem.Size = New System.Drawing.Size(608, 54)
        Me.SetDefaultEndOfLineToolStripMenuItem.Text = "Set Default (End of Line, chr(13))"
        '
        'EndOfLinechr10ToolStripMenuItem
        '
        Me.EndOfLinechr10ToolStripMenuItem.Name = "EndOfLinechr10ToolStripMenuItem"
        Me.EndOfLinechr10ToolStripMenuItem.Size = New System.Drawing.Size(608, 54)
        Me.EndOfLinechr10ToolStripMenuItem.Text = "End of Line (chr(10))"
        '
        'StringActionToolStripMenuItem
        '
        Me.StringActionToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CapitalizeToolStripMenuItem, Me.LowercaseToolStripMenuItem, Me.UPPERCASEToolStripMenuItem, Me.RemoveSpacesToolStripMenuItem})
        Me.StringActionToolStripMenuItem.Name = "StringActionToolStripMenuItem"
        Me.StringActionToolStripMenuItem.Size = New System.Drawing.Size(297, 48)
        Me.StringActionToolStripMenuItem.Text = "3. String Action"
        '
        'CapitalizeToolStripMenuItem
        '
        Me.CapitalizeToolStripMenuItem.Name = "CapitalizeToolStripMenuItem"
        Me.CapitalizeToolStripMenuItem.Size = New System.Drawing.Size(391, 54)
        Me.CapitalizeToolStripMenuItem.Text = "Capitalize"
        '
        'LowercaseToolStripMenuItem
        '
        Me.LowercaseToolStripMenuItem.Name = "LowercaseToolStripMenuItem"
        Me.LowercaseToolStripMenuItem.Size = New System.Drawing.Size(391, 54)
        Me.LowercaseToolStripMenuItem.Text = "lowercase"
        '
        'UPPERCASEToolStripMenuItem
        '
        Me.UPPERCASEToolStripMenuItem.Name = "UPPERCASEToolStripMenuItem"
        Me.UPPERCASEToolStripMenuItem.Size = New System.Drawing.Size(391, 54)
        Me.UPPERCASEToolStripMenuItem.Text = "UPPERCASE"
        '
        'RemoveSpacesToolStripMenuItem
        '
        Me.RemoveSpacesToolStripMenuItem.Name = "RemoveSpacesToolStripMenuItem"
        Me.RemoveSpacesToolStripMenuItem.Size = New System.Drawing.Size(391, 54)
        Me.RemoveSpacesToolStripMenuItem.Text = "Remove Spaces"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddEditToolStripMenuItem2, Me.ToolStripMenuItem7, Me.ClearToolStripMenuItem})
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(297, 48)
        Me.ToolStripMenuItem3.Text = "4. Act! Default"
        '
        'AddEditToolStripMenuItem2
        '
        Me.AddEditToolStripMenuItem2.Name = "AddEditToolStripMenuItem2"
        Me.AddEditToolStripMenuItem2.Size = New System.Drawing.Size(457, 54)
        Me.AddEditToolStripMenuItem2.Text = "Add/Edit"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(457, 54)
        Me.ToolStripMenuItem7.Text = "Do Nothing If Empty"
        '
        'ClearToolStripMenuItem
        '
        Me.ClearToolStripMenuItem.Name = "ClearToolStripMenuItem"
        Me.ClearToolStripMenuItem.Size = New System.Drawing.Size(457, 54)
        Me.ClearToolStripMenuItem.Text = "Clear"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CreateNoteInActToolStripMenuItem, Me.ToolStripSeparator3, Me.DoNotCreateNotInActToolStripMenuItem})
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(297, 48)
        Me.ToolStripMenuItem4.Text = "5. Note"
        '
        'CreateNoteInActToolStripMenuItem
        '
        Me.CreateNoteInActToolStripMenuItem.Name = "CreateNoteInActToolStripMenuItem"
        Me.CreateNoteInActToolStripMenuItem.Size = New System.Drawing.Size(525, 54)
        Me.CreateNoteInActToolStripMenuItem.Text = "Create Note in Act!"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(522, 6)
        '
        'DoNotCreateNotInActToolStripMenuItem
        '
        Me.DoNotCreateNotInActToolStripMenuItem.Name = "DoNotCreateNotInActToolStripMenuItem"
        Me.DoNotCreateNotInActToolStripMenuItem.Size = New System.Drawing.Size(525, 54)
        Me.DoNotCreateNotInActToolStripMenuItem.Text = "Do Not Create Not in Act!"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(294, 6)
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(297, 48)
        Me.ToolStripMenuItem1.Text = "Clear Selection"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(294, 6)
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExportToCSVToolStripMenuItem, Me.ImportFromCSVToolStripMenuItem})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(297, 48)
        Me.ToolsToolStripMenuItem.Text = "Tools"
        '
        'ExportToCSVToolStripMenuItem
        '
        Me.ExportToCSVToolStripMenuItem.Name = "ExportToCSVToolStripMenuItem"
        Me.ExportToCSVToolStripMenuItem.Size = New System.Drawing.Size(529, 54)
        Me.ExportToCSVToolStripMenuItem.Text = "Export All Fields To File"
        '
        'ImportFromCSVToolStripMenuItem
        '
        Me.ImportFromCSVToolStripMenuItem.Name = "ImportFromCSVToolStripMenuItem"
        Me.ImportFromCSVToolStripMenuItem.Size = New System.Drawing.Size(529, 54)
        Me.ImportFromCSVToolStripMenuItem.Text = "Import All Fields From File"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(294, 6)
        '
        'ViewActColumnNameToolStripMenuItem
        '
        Me.ViewActColumnNameToolStripMenuItem.Name = "ViewActColumnNameToolStripMenuItem"
        Me.ViewActColumnNameToolStripMenuItem.Size = New System.Drawing.Size(297, 48)
        Me.ViewActColumnNameToolStripMenuItem.Text = "View Tag"
        '
        'TabPage55
        '
        Me.TabPage55.Controls.Add(Me.ListOpportunityFields)
        Me.TabPage55.Location = New System.Drawing.Point(10, 49)
        Me.TabPage55.Name = "TabPage55"
        Me.TabPage55.Size = New System.Drawing.Size(1927, 310)
        Me.TabPage55.TabIndex = 2
        Me.TabPage55.Text = "Opportunity"
        Me.TabPage55.UseVisualStyleBackColor = True
        '
        'ListOpportunityFields
        '
        Me.ListOpportunityFields.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.ListOpportunityFields.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader46, Me.ColumnHeader47, Me.ColumnHeader48, Me.ColumnHeader49, Me.ColumnHeader50, Me.ColumnHeader51})
        Me.ListOpportunityFields.ContextMenuStrip = Me.mnuEmailParsingStrategy
        Me.ListOpportunityFields.FullRowSelect = True
        Me.ListOpportunityFields.HideSelection = False
        Me.ListOpportunityFields.Location = New System.Drawing.Point(13, 10)
        Me.ListOpportunityFields.MultiSelect = False
        Me.ListOpportunityFields.Name = "ListOpportunityFields"
        Me.ListOpportunityFields.Size = New System.Drawing.Size(1901, 303)
        Me.ListOpportunityFields.TabIndex = 1
        Me.ListOpportunityFields.UseCompatibleStateImageBehavior = False
        Me.ListOpportunityFields.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader46
        '
        Me.ColumnHeader46.Text = "Act! Field"
        Me.ColumnHeader46.Width = 141
        '
        'ColumnHeader47
        '
        Me.ColumnHeader47.Text = "Search Label"
        Me.ColumnHeader47.Width = 145
        '
        'ColumnHeader48
        '
        Me.ColumnHeader48.Text = "End Label"
        Me.ColumnHeader48.Width = 132
        '
        'ColumnHeader49
        '
        Me.ColumnHeader49.Text = "String Action"
        Me.ColumnHeader49.Width = 90
        '
        'ColumnHeader50
        '
        Me.ColumnHeader50.Text = "Act! Default"
        Me.ColumnHeader50.Width = 110
        '
        'ColumnHeader51
        '
        Me.ColumnHeader51.Text = "Note"
        Me.ColumnHeader51.Width = 47
        '
        'Label140
        '
        Me.Label140.AutoSize = True
        Me.Label140.Location = New System.Drawing.Point(1064, 124)
        Me.Label140.Name = "Label140"
        Me.Label140.Size = New System.Drawing.Size(236, 32)
        Me.Label140.TabIndex = 279
        Me.Label140.Text = "Matching Strategy"
        '
        'ComboSubjectMatchStrategy
        '
        Me.ComboSubjectMatchStrategy.FormattingEnabled = True
        Me.ComboSubjectMatchStrategy.Items.AddRange(New Object() {"Equal", "In", "Start"})
        Me.ComboSubjectMatchStrategy.Location = New System.Drawing.Point(1324, 116)
        Me.ComboSubjectMatchStrategy.Name = "ComboSubjectMatchStrategy"
        Me.ComboSubjectMatchStrategy.Size = New System.Drawing.Size(147, 40)
        Me.ComboSubjectMatchStrategy.TabIndex = 278
        Me.ToolTip1.SetToolTip(Me.ComboSubjectMatchStrategy, "Subject Line Matching Strategy")
        '
        'Button60
        '
        Me.Button60.Location = New System.Drawing.Point(1778, 24)
        Me.Button60.Name = "Button60"
        Me.Button60.Size = New System.Drawing.Size(258, 66)
        Me.Button60.TabIndex = 276
        Me.Button60.Text = "Test"
        Me.Button60.UseVisualStyleBackColor = True
        '
        'txtTestEmailText
        '
        Me.txtTestEmailText.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.txtTestEmailText.Location = New System.Drawing.Point(1882, 39)
        Me.txtTestEmailText.Name = "txtTestEmailText"
        Me.txtTestEmailText.Size = New System.Drawing.Size(39, 38)
        Me.txtTestEmailText.TabIndex = 277
        Me.txtTestEmailText.Visible = False
        '
        'ComboDuplicateAction
        '
        Me.ComboDuplicateAction.FormattingEnabled = True
        Me.ComboDuplicateAction.Items.AddRange(New Object() {"Update Contact", "Do Nothing", "Attach Email to Contact"})
        Me.ComboDuplicateAction.Location = New System.Drawing.Point(1661, 121)
        Me.ComboDuplicateAction.Name = "ComboDuplicateAction"
        Me.ComboDuplicateAction.Size = New System.Drawing.Size(387, 40)
        Me.ComboDuplicateAction.TabIndex = 275
        '
        'Label137
        '
        Me.Label137.BackColor = System.Drawing.Color.Transparent
        Me.Label137.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label137.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label137.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label137.Location = New System.Drawing.Point(1493, 121)
        Me.Label137.Name = "Label137"
        Me.Label137.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label137.Size = New System.Drawing.Size(229, 47)
        Me.Label137.TabIndex = 274
        Me.Label137.Text = "Dup Action"
        '
        'txtSubjectLineMatch
        '
        Me.txtSubjectLineMatch.AcceptsReturn = True
        Me.txtSubjectLineMatch.BackColor = System.Drawing.SystemColors.Window
        Me.txtSubjectLineMatch.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSubjectLineMatch.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSubjectLineMatch.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSubjectLineMatch.Location = New System.Drawing.Point(309, 106)
        Me.txtSubjectLineMatch.MaxLength = 0
    End Sub
End Class
