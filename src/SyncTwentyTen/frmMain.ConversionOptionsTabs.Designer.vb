Partial Class frmMain
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart8()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.ListFieldsToConvert.Name = "ListFieldsToConvert"
        Me.ListFieldsToConvert.Size = New System.Drawing.Size(1504, 909)
        Me.ListFieldsToConvert.TabIndex = 98
        Me.ListFieldsToConvert.UseCompatibleStateImageBehavior = False
        Me.ListFieldsToConvert.View = System.Windows.Forms.View.Details
        Me.ColumnHeader2.Text = "ACT Field Name"
        Me.ColumnHeader2.Width = 147
        Me.ColumnHeader3.Text = "Type"
        Me.ColumnHeader3.Width = 42
        Me.ColumnHeader4.Text = "Outlook Field"
        Me.ColumnHeader4.Width = 125
        Me.ColumnHeader31.Text = "Act! Table Name"
        Me.ColumnHeader31.Width = 341
        Me.mnuFieldMappingRightClick.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.mnuFieldMappingRightClick.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CreateUserDefinedPropertyToolStripMenuItem})
        Me.mnuFieldMappingRightClick.Name = "mnuFieldMappingRightClick"
        Me.mnuFieldMappingRightClick.Size = New System.Drawing.Size(485, 52)
        Me.CreateUserDefinedPropertyToolStripMenuItem.Name = "CreateUserDefinedPropertyToolStripMenuItem"
        Me.CreateUserDefinedPropertyToolStripMenuItem.Size = New System.Drawing.Size(484, 48)
        Me.CreateUserDefinedPropertyToolStripMenuItem.Text = "Create User Defined Property"
        Me.ListNewOutlookFields.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5, Me.ColumnHeader6})
        Me.ListNewOutlookFields.FullRowSelect = True
        Me.ListNewOutlookFields.HideSelection = False
        Me.ListNewOutlookFields.Location = New System.Drawing.Point(1644, 57)
        Me.ListNewOutlookFields.Name = "ListNewOutlookFields"
        Me.ListNewOutlookFields.Size = New System.Drawing.Size(976, 529)
        Me.ListNewOutlookFields.TabIndex = 97
        Me.ListNewOutlookFields.UseCompatibleStateImageBehavior = False
        Me.ListNewOutlookFields.View = System.Windows.Forms.View.Details
        Me.ColumnHeader5.Text = "Exchange/Outlook Fields"
        Me.ColumnHeader5.Width = 133
        Me.ColumnHeader6.Text = "Type"
        Me.ColumnHeader6.Width = 59
        Me.AddOutlookField.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AddOutlookField.BackColor = System.Drawing.SystemColors.Control
        Me.AddOutlookField.Cursor = System.Windows.Forms.Cursors.Default
        Me.AddOutlookField.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AddOutlookField.ForeColor = System.Drawing.SystemColors.ControlText
        Me.AddOutlookField.Location = New System.Drawing.Point(1550, 83)
        Me.AddOutlookField.Name = "AddOutlookField"
        Me.AddOutlookField.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AddOutlookField.Size = New System.Drawing.Size(46, 54)
        Me.AddOutlookField.TabIndex = 95
        Me.AddOutlookField.Text = "<"
        Me.ToolTip1.SetToolTip(Me.AddOutlookField, "Match Outlook Field to Act!")
        Me.AddOutlookField.UseVisualStyleBackColor = False
        Me.UnsetACTFieldMatch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UnsetACTFieldMatch.BackColor = System.Drawing.SystemColors.Control
        Me.UnsetACTFieldMatch.Cursor = System.Windows.Forms.Cursors.Default
        Me.UnsetACTFieldMatch.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UnsetACTFieldMatch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.UnsetACTFieldMatch.Location = New System.Drawing.Point(1550, 137)
        Me.UnsetACTFieldMatch.Name = "UnsetACTFieldMatch"
        Me.UnsetACTFieldMatch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.UnsetACTFieldMatch.Size = New System.Drawing.Size(46, 59)
        Me.UnsetACTFieldMatch.TabIndex = 96
        Me.UnsetACTFieldMatch.Text = ">"
        Me.ToolTip1.SetToolTip(Me.UnsetACTFieldMatch, "Remove Selected Match")
        Me.UnsetACTFieldMatch.UseVisualStyleBackColor = False
        Me.TabPage7.Controls.Add(Me.TextBox16)
        Me.TabPage7.Controls.Add(Me.chkClearRecordBeforeUpdate)
        Me.TabPage7.Controls.Add(Me.chkIgnoreUpdateDates)
        Me.TabPage7.Controls.Add(Me.LabelDuplicateFoundActions)
        Me.TabPage7.Location = New System.Drawing.Point(10, 49)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(2718, 1070)
        Me.TabPage7.TabIndex = 1
        Me.TabPage7.Text = "Conversion Options"
        Me.TabPage7.UseVisualStyleBackColor = True
        Me.TextBox16.AcceptsReturn = True
        Me.TextBox16.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBox16.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox16.ForeColor = System.Drawing.Color.White
        Me.TextBox16.Location = New System.Drawing.Point(52, 230)
        Me.TextBox16.Multiline = True
        Me.TextBox16.Name = "TextBox16"
        Me.TextBox16.Size = New System.Drawing.Size(1014, 103)
        Me.TextBox16.TabIndex = 293
        Me.TextBox16.Text = "For more information on using Force Overwrite, go to our video tutorials at http:" & 
    "//www.videotutorials.example"
        Me.TextBox16.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.LabelDuplicateFoundActions.BackColor = System.Drawing.Color.Transparent
        Me.LabelDuplicateFoundActions.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelDuplicateFoundActions.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDuplicateFoundActions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelDuplicateFoundActions.Location = New System.Drawing.Point(16, 44)
        Me.LabelDuplicateFoundActions.Name = "LabelDuplicateFoundActions"
        Me.LabelDuplicateFoundActions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelDuplicateFoundActions.Size = New System.Drawing.Size(439, 31)
        Me.LabelDuplicateFoundActions.TabIndex = 125
        Me.LabelDuplicateFoundActions.Text = "Duplicate Found Actions"
        Me.TabPage8.Controls.Add(Me.Label28)
        Me.TabPage8.Controls.Add(Me.ComboOutlookPrivateFlagField)
        Me.TabPage8.Controls.Add(Me.TextBox5)
        Me.TabPage8.Controls.Add(Me.txtRemoveAreaCodeException)
        Me.TabPage8.Controls.Add(Me.Label43)
        Me.TabPage8.Controls.Add(Me.chkRemoveLeadingZeroes)
        Me.TabPage8.Controls.Add(Me.txtDefaultAreaCode)
        Me.TabPage8.Controls.Add(Me.txtSkipNumberOfContacts)
        Me.TabPage8.Controls.Add(Me.chkDefaultAreaCode)
        Me.TabPage8.Controls.Add(Me.chkUseCompanyName)
        Me.TabPage8.Controls.Add(Me.chkSkipOption)
        Me.TabPage8.Controls.Add(Me.txtCountryCode)
        Me.TabPage8.Controls.Add(Me.txtExtensionPhone)
        Me.TabPage8.Controls.Add(Me.Label10)
        Me.TabPage8.Controls.Add(Me.ComboWhatToPutInCategories)
        Me.TabPage8.Controls.Add(Me.Label2)
        Me.TabPage8.Controls.Add(Me.chkMergePhoneNumbers)
        Me.TabPage8.Controls.Add(Me.chkAddCountryCode)
        Me.TabPage8.Location = New System.Drawing.Point(10, 49)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Size = New System.Drawing.Size(2718, 1070)
        Me.TabPage8.TabIndex = 2
        Me.TabPage8.Text = "Contacts"
        Me.TabPage8.UseVisualStyleBackColor = True
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label28.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label28.Location = New System.Drawing.Point(8, 183)
        Me.Label28.Name = "Label28"
        Me.Label28.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label28.Size = New System.Drawing.Size(689, 39)
        Me.Label28.TabIndex = 293
        Me.Label28.Text = "Outlook Private Flag Optional Field"
        Me.ComboOutlookPrivateFlagField.FormattingEnabled = True
        Me.ComboOutlookPrivateFlagField.Items.AddRange(New Object() {"None", "User 1", "User 2", "User 3", "User 4"})
        Me.ComboOutlookPrivateFlagField.Location = New System.Drawing.Point(39, 230)
        Me.ComboOutlookPrivateFlagField.Name = "ComboOutlookPrivateFlagField"
        Me.ComboOutlookPrivateFlagField.Size = New System.Drawing.Size(710, 40)
        Me.ComboOutlookPrivateFlagField.TabIndex = 294
        Me.TextBox5.AcceptsReturn = True
        Me.TextBox5.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBox5.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox5.ForeColor = System.Drawing.Color.White
        Me.TextBox5.Location = New System.Drawing.Point(57, 416)
        Me.TextBox5.Multiline = True
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(640, 222)
        Me.TextBox5.TabIndex = 292
        Me.TextBox5.Text = resources.GetString("TextBox5.Text")
        Me.TextBox5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtRemoveAreaCodeException.Location = New System.Drawing.Point(1784, 183)
        Me.txtRemoveAreaCodeException.Name = "txtRemoveAreaCodeException"
        Me.txtRemoveAreaCodeException.Size = New System.Drawing.Size(195, 38)
        Me.txtRemoveAreaCodeException.TabIndex = 164
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(1807, 67)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(124, 32)
        Me.Label43.TabIndex = 249
        Me.Label43.Text = "Contacts"
        Me.Label43.Visible = False
        Me.chkRemoveLeadingZeroes.AutoSize = True
        Me.chkRemoveLeadingZeroes.Location = New System.Drawing.Point(980, 189)
        Me.chkRemoveLeadingZeroes.Name = "chkRemoveLeadingZeroes"
        Me.chkRemoveLeadingZeroes.Size = New System.Drawing.Size(740, 36)
        Me.chkRemoveLeadingZeroes.TabIndex = 163
        Me.chkRemoveLeadingZeroes.Text = "Remove Area Code Leading Zeroes except for countries:"
        Me.chkRemoveLeadingZeroes.UseVisualStyleBackColor = True
        Me.txtDefaultAreaCode.AcceptsReturn = True
        Me.txtDefaultAreaCode.BackColor = System.Drawing.SystemColors.Window
        Me.txtDefaultAreaCode.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDefaultAreaCode.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDefaultAreaCode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDefaultAreaCode.Location = New System.Drawing.Point(1687, 243)
        Me.txtDefaultAreaCode.MaxLength = 0
        Me.txtDefaultAreaCode.Name = "txtDefaultAreaCode"
        Me.txtDefaultAreaCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDefaultAreaCode.Size = New System.Drawing.Size(81, 38)
        Me.txtDefaultAreaCode.TabIndex = 161
        Me.txtSkipNumberOfContacts.AcceptsReturn = True
        Me.txtSkipNumberOfContacts.BackColor = System.Drawing.SystemColors.Window
        Me.txtSkipNumberOfContacts.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSkipNumberOfContacts.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSkipNumberOfContacts.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSkipNumberOfContacts.Location = New System.Drawing.Point(1856, 70)
        Me.txtSkipNumberOfContacts.MaxLength = 0
        Me.txtSkipNumberOfContacts.Name = "txtSkipNumberOfContacts"
        Me.txtSkipNumberOfContacts.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSkipNumberOfContacts.Size = New System.Drawing.Size(81, 38)
        Me.txtSkipNumberOfContacts.TabIndex = 248
        Me.txtSkipNumberOfContacts.Visible = False
        Me.chkDefaultAreaCode.BackColor = System.Drawing.Color.Transparent
        Me.chkDefaultAreaCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDefaultAreaCode.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDefaultAreaCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDefaultAreaCode.Location = New System.Drawing.Point(941, 245)
        Me.chkDefaultAreaCode.Name = "chkDefaultAreaCode"
        Me.chkDefaultAreaCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDefaultAreaCode.Size = New System.Drawing.Size(718, 47)
        Me.chkDefaultAreaCode.TabIndex = 162
        Me.chkDefaultAreaCode.Text = "Default Area Code when area code does not exist:"
        Me.chkDefaultAreaCode.UseVisualStyleBackColor = False
        Me.chkUseCompanyName.BackColor = System.Drawing.Color.Transparent
        Me.chkUseCompanyName.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkUseCompanyName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUseCompanyName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUseCompanyName.Location = New System.Drawing.Point(941, 307)
        Me.chkUseCompanyName.Name = "chkUseCompanyName"
        Me.chkUseCompanyName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkUseCompanyName.Size = New System.Drawing.Size(718, 42)
        Me.chkUseCompanyName.TabIndex = 159
        Me.chkUseCompanyName.Text = "Use Company Name when Name does not exist"
        Me.chkUseCompanyName.UseVisualStyleBackColor = False
        Me.chkSkipOption.AutoSize = True
        Me.chkSkipOption.Location = New System.Drawing.Point(1815, 119)
        Me.chkSkipOption.Name = "chkSkipOption"
        Me.chkSkipOption.Size = New System.Drawing.Size(220, 36)
        Me.chkSkipOption.TabIndex = 247
        Me.chkSkipOption.Text = "Skip the first: "
        Me.chkSkipOption.UseVisualStyleBackColor = True
        Me.chkSkipOption.Visible = False
        Me.txtCountryCode.AcceptsReturn = True
        Me.txtCountryCode.BackColor = System.Drawing.SystemColors.Window
        Me.txtCountryCode.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCountryCode.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCountryCode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCountryCode.Location = New System.Drawing.Point(1651, 127)
        Me.txtCountryCode.MaxLength = 0
        Me.txtCountryCode.Name = "txtCountryCode"
        Me.txtCountryCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCountryCode.Size = New System.Drawing.Size(81, 38)
        Me.txtCountryCode.TabIndex = 154
        Me.txtExtensionPhone.Location = New System.Drawing.Point(1648, 75)
        Me.txtExtensionPhone.Name = "txtExtensionPhone"
        Me.txtExtensionPhone.Size = New System.Drawing.Size(84, 38)
        Me.txtExtensionPhone.TabIndex = 160
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(8, 21)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(689, 38)
        Me.Label10.TabIndex = 147
        Me.Label10.Text = "Exchange/Outlook Categories field mapping"
        Me.ComboWhatToPutInCategories.FormattingEnabled = True
        Me.ComboWhatToPutInCategories.Items.AddRange(New Object() {"Do Nothing", "Transfer Act! Groups to Categories", "Transfer Act! ID-Status to Categories"})
        Me.ComboWhatToPutInCategories.Location = New System.Drawing.Point(39, 67)
        Me.ComboWhatToPutInCategories.Name = "ComboWhatToPutInCategories"
        Me.ComboWhatToPutInCategories.Size = New System.Drawing.Size(710, 40)
        Me.ComboWhatToPutInCategories.TabIndex = 149
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(902, 31)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(382, 36)
        Me.Label2.TabIndex = 158
        Me.Label2.Text = "Addressing Options"
        Me.chkMergePhoneNumbers.BackColor = System.Drawing.Color.Transparent
        Me.chkMergePhoneNumbers.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkMergePhoneNumbers.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMergePhoneNumbers.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMergePhoneNumbers.Location = New System.Drawing.Point(941, 80)
        Me.chkMergePhoneNumbers.Name = "chkMergePhoneNumbers"
        Me.chkMergePhoneNumbers.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkMergePhoneNumbers.Size = New System.Drawing.Size(697, 39)
        Me.chkMergePhoneNumbers.TabIndex = 156
        Me.chkMergePhoneNumbers.Text = "Add Phone Number Extension to Phone Number"
        Me.chkMergePhoneNumbers.UseVisualStyleBackColor = False
        Me.chkAddCountryCode.BackColor = System.Drawing.Color.Transparent
        Me.chkAddCountryCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAddCountryCode.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAddCountryCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAddCountryCode.Location = New System.Drawing.Point(941, 119)
        Me.chkAddCountryCode.Name = "chkAddCountryCode"
        Me.chkAddCountryCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAddCountryCode.Size = New System.Drawing.Size(692, 67)
        Me.chkAddCountryCode.TabIndex = 155
        Me.chkAddCountryCode.Text = "Add Country Code to Phone Number except for: "
        Me.chkAddCountryCode.UseVisualStyleBackColor = False
        Me.TabPage21.Controls.Add(Me.TabControl4)
        Me.TabPage21.Location = New System.Drawing.Point(10, 49)
        Me.TabPage21.Name = "TabPage21"
        Me.TabPage21.Size = New System.Drawing.Size(2718, 1070)
        Me.TabPage21.TabIndex = 8
        Me.TabPage21.Text = "Addresses"
        Me.TabPage21.UseVisualStyleBackColor = True
        Me.TabControl4.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl4.Controls.Add(Me.TabPage22)
        Me.TabControl4.Controls.Add(Me.TabPage26)
        Me.TabControl4.Location = New System.Drawing.Point(0, 8)
        Me.TabControl4.Name = "TabControl4"
        Me.TabControl4.SelectedIndex = 0
        Me.TabControl4.Size = New System.Drawing.Size(3793, 1433)
        Me.TabControl4.TabIndex = 255
        Me.TabPage22.Controls.Add(Me.TextBox8)
        Me.TabPage22.Controls.Add(Me.Label78)
        Me.TabPage22.Controls.Add(Me.ComboHomeAddressCountry)
        Me.TabPage22.Controls.Add(Me.txtHomeAddressCountry)
        Me.TabPage22.Controls.Add(Me.txtBusinessAddressCountry)
        Me.TabPage22.Controls.Add(Me.Label77)
        Me.TabPage22.Controls.Add(Me.ComboBusinessAddressCountry)
        Me.TabPage22.Controls.Add(Me.Label52)
        Me.TabPage22.Controls.Add(Me.ComboHomeAddressPostalCode)
        Me.TabPage22.Controls.Add(Me.txtHomeAddressPostalCode)
        Me.TabPage22.Controls.Add(Me.Label54)
        Me.TabPage22.Controls.Add(Me.ComboHomeAddressState)
        Me.TabPage22.Controls.Add(Me.txtHomeAddressState)
        Me.TabPage22.Controls.Add(Me.Label69)
        Me.TabPage22.Controls.Add(Me.ComboHomeAddressCity)
        Me.TabPage22.Controls.Add(Me.txtHomeAddressCity)
        Me.TabPage22.Controls.Add(Me.Label51)
        Me.TabPage22.Controls.Add(Me.ComboBusinessAddressPostalCode)
        Me.TabPage22.Controls.Add(Me.txtBusinessAddressPostalCode)
        Me.TabPage22.Controls.Add(Me.Label50)
        Me.TabPage22.Controls.Add(Me.ComboBusinessAddressState)
        Me.TabPage22.Controls.Add(Me.txtBusinessAddressState)
        Me.TabPage22.Controls.Add(Me.Label16)
        Me.TabPage22.Controls.Add(Me.ComboBusinessAddressCity)
        Me.TabPage22.Controls.Add(Me.txtBusinessAddressCity)
        Me.TabPage22.Controls.Add(Me.Label42)
        Me.TabPage22.Controls.Add(Me.ComboBusinessAddress1)
        Me.TabPage22.Controls.Add(Me.ComboBusinessAddress2)
        Me.TabPage22.Controls.Add(Me.ComboBusinessAddress3)
        Me.TabPage22.Controls.Add(Me.txtBusinessAddress1Field)
        Me.TabPage22.Controls.Add(Me.txtBusinessAddress2Field)
        Me.TabPage22.Controls.Add(Me.txtBusinessAddress3Field)
        Me.TabPage22.Controls.Add(Me.txtHomeAddress3Field)
        Me.TabPage22.Controls.Add(Me.Label59)
        Me.TabPage22.Controls.Add(Me.txtHomeAddress2Field)
        Me.TabPage22.Controls.Add(Me.ComboHomeAddress1)
        Me.TabPage22.Controls.Add(Me.txtHomeAddress1Field)
        Me.TabPage22.Controls.Add(Me.ComboHomeAddress2)
        Me.TabPage22.Controls.Add(Me.ComboHomeAddress3)
        Me.TabPage22.Location = New System.Drawing.Point(10, 49)
        Me.TabPage22.Name = "TabPage22"
        Me.TabPage22.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage22.Size = New System.Drawing.Size(3773, 1374)
        Me.TabPage22.TabIndex = 0
        Me.TabPage22.Text = "Primary Addresses"
        Me.TabPage22.UseVisualStyleBackColor = True
        Me.TextBox8.AcceptsReturn = True
        Me.TextBox8.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBox8.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox8.ForeColor = System.Drawing.Color.White
        Me.TextBox8.Location = New System.Drawing.Point(1602, 72)
        Me.TextBox8.Multiline = True
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.ReadOnly = True
        Me.TextBox8.Size = New System.Drawing.Size(358, 530)
        Me.TextBox8.TabIndex = 292
        Me.TextBox8.Text = resources.GetString("TextBox8.Text")
        Me.TextBox8.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Label78.AutoSize = True
        Me.Label78.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label78.Location = New System.Drawing.Point(897, 509)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(311, 33)
        Me.Label78.TabIndex = 270
        Me.Label78.Text = "HomeAddressCountry"
        Me.ComboHomeAddressCountry.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboHomeAddressCountry.FormattingEnabled = True
        Me.ComboHomeAddressCountry.Location = New System.Drawing.Point(975, 545)
        Me.ComboHomeAddressCountry.Name = "ComboHomeAddressCountry"
        Me.ComboHomeAddressCountry.Size = New System.Drawing.Size(450, 40)
        Me.ComboHomeAddressCountry.Sorted = True
        Me.ComboHomeAddressCountry.TabIndex = 16
        Me.txtHomeAddressCountry.Location = New System.Drawing.Point(1456, 535)
        Me.txtHomeAddressCountry.Name = "txtHomeAddressCountry"
        Me.txtHomeAddressCountry.Size = New System.Drawing.Size(36, 38)
        Me.txtHomeAddressCountry.TabIndex = 272
        Me.txtHomeAddressCountry.Visible = False
        Me.txtBusinessAddressCountry.Location = New System.Drawing.Point(582, 537)
        Me.txtBusinessAddressCountry.Name = "txtBusinessAddressCountry"
        Me.txtBusinessAddressCountry.Size = New System.Drawing.Size(37, 38)
        Me.txtBusinessAddressCountry.TabIndex = 269
        Me.txtBusinessAddressCountry.Visible = False
        Me.Label77.AutoSize = True
        Me.Label77.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label77.Location = New System.Drawing.Point(16, 496)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(354, 33)
        Me.Label77.TabIndex = 267
        Me.Label77.Text = "BusinessAddressCountry"
        Me.ComboBusinessAddressCountry.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBusinessAddressCountry.FormattingEnabled = True
        Me.ComboBusinessAddressCountry.Location = New System.Drawing.Point(94, 540)
        Me.ComboBusinessAddressCountry.Name = "ComboBusinessAddressCountry"
        Me.ComboBusinessAddressCountry.Size = New System.Drawing.Size(449, 40)
        Me.ComboBusinessAddressCountry.Sorted = True
        Me.ComboBusinessAddressCountry.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.ComboBusinessAddressCountry, "Usually the Act! Country Field")
        Me.Label52.AutoSize = True
        Me.Label52.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label52.Location = New System.Drawing.Point(897, 411)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(357, 33)
        Me.Label52.TabIndex = 264
        Me.Label52.Text = "HomeAddressPostalCode"
        Me.ComboHomeAddressPostalCode.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboHomeAddressPostalCode.FormattingEnabled = True
        Me.ComboHomeAddressPostalCode.Location = New System.Drawing.Point(975, 447)
        Me.ComboHomeAddressPostalCode.Name = "ComboHomeAddressPostalCode"
        Me.ComboHomeAddressPostalCode.Size = New System.Drawing.Size(450, 40)
        Me.ComboHomeAddressPostalCode.Sorted = True
        Me.ComboHomeAddressPostalCode.TabIndex = 15
        Me.txtHomeAddressPostalCode.Location = New System.Drawing.Point(1456, 447)
        Me.txtHomeAddressPostalCode.Name = "txtHomeAddressPostalCode"
        Me.txtHomeAddressPostalCode.Size = New System.Drawing.Size(36, 38)
        Me.txtHomeAddressPostalCode.TabIndex = 266
        Me.txtHomeAddressPostalCode.Visible = False
        Me.Label54.AutoSize = True
        Me.Label54.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label54.Location = New System.Drawing.Point(897, 307)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(273, 33)
        Me.Label54.TabIndex = 261
        Me.Label54.Text = "HomeAddressState"
        Me.ComboHomeAddressState.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboHomeAddressState.FormattingEnabled = True
        Me.ComboHomeAddressState.Location = New System.Drawing.Point(975, 346)
        Me.ComboHomeAddressState.Name = "ComboHomeAddressState"
        Me.ComboHomeAddressState.Size = New System.Drawing.Size(450, 40)
        Me.ComboHomeAddressState.Sorted = True
        Me.ComboHomeAddressState.TabIndex = 14
        Me.txtHomeAddressState.Location = New System.Drawing.Point(1456, 351)
        Me.txtHomeAddressState.Name = "txtHomeAddressState"
        Me.txtHomeAddressState.Size = New System.Drawing.Size(36, 38)
        Me.txtHomeAddressState.TabIndex = 263
        Me.txtHomeAddressState.Visible = False
        Me.Label69.AutoSize = True
        Me.Label69.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label69.Location = New System.Drawing.Point(897, 222)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(257, 33)
        Me.Label69.TabIndex = 258
        Me.Label69.Text = "HomeAddressCity"
        Me.ComboHomeAddressCity.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboHomeAddressCity.FormattingEnabled = True
        Me.ComboHomeAddressCity.Location = New System.Drawing.Point(975, 256)
        Me.ComboHomeAddressCity.Name = "ComboHomeAddressCity"
        Me.ComboHomeAddressCity.Size = New System.Drawing.Size(450, 40)
        Me.ComboHomeAddressCity.Sorted = True
        Me.ComboHomeAddressCity.TabIndex = 13
        Me.txtHomeAddressCity.Location = New System.Drawing.Point(1456, 251)
        Me.txtHomeAddressCity.Name = "txtHomeAddressCity"
        Me.txtHomeAddressCity.Size = New System.Drawing.Size(36, 38)
        Me.txtHomeAddressCity.TabIndex = 260
        Me.txtHomeAddressCity.Visible = False
        Me.Label51.AutoSize = True
        Me.Label51.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label51.Location = New System.Drawing.Point(16, 400)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(400, 33)
        Me.Label51.TabIndex = 255
        Me.Label51.Text = "BusinessAddressPostalCode"
        Me.ComboBusinessAddressPostalCode.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBusinessAddressPostalCode.FormattingEnabled = True
        Me.ComboBusinessAddressPostalCode.Location = New System.Drawing.Point(94, 437)
        Me.ComboBusinessAddressPostalCode.Name = "ComboBusinessAddressPostalCode"
        Me.ComboBusinessAddressPostalCode.Size = New System.Drawing.Size(449, 40)
        Me.ComboBusinessAddressPostalCode.Sorted = True
        Me.ComboBusinessAddressPostalCode.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.ComboBusinessAddressPostalCode, "Usually the Act! City Field")
        Me.txtBusinessAddressPostalCode.Location = New System.Drawing.Point(582, 442)
        Me.txtBusinessAddressPostalCode.Name = "txtBusinessAddressPostalCode"
        Me.txtBusinessAddressPostalCode.Size = New System.Drawing.Size(37, 38)
        Me.txtBusinessAddressPostalCode.TabIndex = 257
        Me.txtBusinessAddressPostalCode.Visible = False
        Me.Label50.AutoSize = True
        Me.Label50.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label50.Location = New System.Drawing.Point(16, 307)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(316, 33)
        Me.Label50.TabIndex = 252
        Me.Label50.Text = "BusinessAddressState"
        Me.ComboBusinessAddressState.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBusinessAddressState.FormattingEnabled = True
        Me.ComboBusinessAddressState.Location = New System.Drawing.Point(94, 341)
        Me.ComboBusinessAddressState.Name = "ComboBusinessAddressState"
        Me.ComboBusinessAddressState.Size = New System.Drawing.Size(449, 40)
        Me.ComboBusinessAddressState.Sorted = True
        Me.ComboBusinessAddressState.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.ComboBusinessAddressState, "Usually the Act! State Field")
        Me.txtBusinessAddressState.Location = New System.Drawing.Point(582, 344)
        Me.txtBusinessAddressState.Name = "txtBusinessAddressState"
        Me.txtBusinessAddressState.Size = New System.Drawing.Size(37, 38)
        Me.txtBusinessAddressState.TabIndex = 254
        Me.txtBusinessAddressState.Visible = False
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(16, 217)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(300, 33)
        Me.Label16.TabIndex = 249
        Me.Label16.Text = "BusinessAddressCity"
        Me.ComboBusinessAddressCity.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBusinessAddressCity.FormattingEnabled = True
        Me.ComboBusinessAddressCity.Location = New System.Drawing.Point(94, 256)
        Me.ComboBusinessAddressCity.Name = "ComboBusinessAddressCity"
        Me.ComboBusinessAddressCity.Size = New System.Drawing.Size(449, 40)
        Me.ComboBusinessAddressCity.Sorted = True
        Me.ComboBusinessAddressCity.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.ComboBusinessAddressCity, "Usually the Act! City Field")
        Me.txtBusinessAddressCity.Location = New System.Drawing.Point(582, 256)
        Me.txtBusinessAddressCity.Name = "txtBusinessAddressCity"
        Me.txtBusinessAddressCity.Size = New System.Drawing.Size(37, 38)
        Me.txtBusinessAddressCity.TabIndex = 251
        Me.txtBusinessAddressCity.Visible = False
        Me.Label42.AutoSize = True
        Me.Label42.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.Location = New System.Drawing.Point(16, 8)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(327, 33)
        Me.Label42.TabIndex = 0
        Me.Label42.Text = "BusinessAddressStreet"
        Me.ComboBusinessAddress1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBusinessAddress1.FormattingEnabled = True
        Me.ComboBusinessAddress1.Location = New System.Drawing.Point(94, 44)
        Me.ComboBusinessAddress1.Name = "ComboBusinessAddress1"
        Me.ComboBusinessAddress1.Size = New System.Drawing.Size(449, 40)
        Me.ComboBusinessAddress1.Sorted = True
        Me.ComboBusinessAddress1.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.ComboBusinessAddress1, "Usually the Act! Address 1 Field")
        Me.ComboBusinessAddress2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBusinessAddress2.FormattingEnabled = True
        Me.ComboBusinessAddress2.Location = New System.Drawing.Point(94, 101)
        Me.ComboBusinessAddress2.Name = "ComboBusinessAddress2"
        Me.ComboBusinessAddress2.Size = New System.Drawing.Size(449, 40)
        Me.ComboBusinessAddress2.Sorted = True
        Me.ComboBusinessAddress2.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.ComboBusinessAddress2, "Usually the Act! Address 2 Field")
        Me.ComboBusinessAddress3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBusinessAddress3.FormattingEnabled = True
        Me.ComboBusinessAddress3.Location = New System.Drawing.Point(94, 158)
        Me.ComboBusinessAddress3.Name = "ComboBusinessAddress3"
        Me.ComboBusinessAddress3.Size = New System.Drawing.Size(449, 40)
        Me.ComboBusinessAddress3.Sorted = True
        Me.ComboBusinessAddress3.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.ComboBusinessAddress3, "Usually the Act! Address 3 Field")
        Me.txtBusinessAddress1Field.Location = New System.Drawing.Point(582, 59)
        Me.txtBusinessAddress1Field.Name = "txtBusinessAddress1Field"
        Me.txtBusinessAddress1Field.Size = New System.Drawing.Size(37, 38)
        Me.txtBusinessAddress1Field.TabIndex = 243
        Me.txtBusinessAddress1Field.Visible = False
        Me.txtBusinessAddress2Field.Location = New System.Drawing.Point(585, 124)
        Me.txtBusinessAddress2Field.Name = "txtBusinessAddress2Field"
        Me.txtBusinessAddress2Field.Size = New System.Drawing.Size(36, 38)
        Me.txtBusinessAddress2Field.TabIndex = 244
        Me.txtBusinessAddress2Field.Visible = False
        Me.txtBusinessAddress3Field.Location = New System.Drawing.Point(582, 186)
        Me.txtBusinessAddress3Field.Name = "txtBusinessAddress3Field"
        Me.txtBusinessAddress3Field.Size = New System.Drawing.Size(37, 38)
        Me.txtBusinessAddress3Field.TabIndex = 245
        Me.txtBusinessAddress3Field.Visible = False
        Me.txtHomeAddress3Field.Location = New System.Drawing.Point(1464, 168)
        Me.txtHomeAddress3Field.Name = "txtHomeAddress3Field"
        Me.txtHomeAddress3Field.Size = New System.Drawing.Size(36, 38)
        Me.txtHomeAddress3Field.TabIndex = 248
        Me.txtHomeAddress3Field.Visible = False
        Me.Label59.AutoSize = True
        Me.Label59.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label59.Location = New System.Drawing.Point(897, 13)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(284, 33)
        Me.Label59.TabIndex = 4
        Me.Label59.Text = "HomeAddressStreet"
        Me.txtHomeAddress2Field.Location = New System.Drawing.Point(1464, 111)
        Me.txtHomeAddress2Field.Name = "txtHomeAddress2Field"
        Me.txtHomeAddress2Field.Size = New System.Drawing.Size(36, 38)
        Me.txtHomeAddress2Field.TabIndex = 247
        Me.txtHomeAddress2Field.Visible = False
        Me.ComboHomeAddress1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboHomeAddress1.FormattingEnabled = True
        Me.ComboHomeAddress1.Location = New System.Drawing.Point(975, 52)
        Me.ComboHomeAddress1.Name = "ComboHomeAddress1"
        Me.ComboHomeAddress1.Size = New System.Drawing.Size(450, 40)
        Me.ComboHomeAddress1.Sorted = True
        Me.ComboHomeAddress1.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.ComboHomeAddress1, "Usually the Act! Home Address 1 Field")
        Me.txtHomeAddress1Field.Location = New System.Drawing.Point(1464, 62)
        Me.txtHomeAddress1Field.Name = "txtHomeAddress1Field"
        Me.txtHomeAddress1Field.Size = New System.Drawing.Size(36, 38)
        Me.txtHomeAddress1Field.TabIndex = 246
        Me.txtHomeAddress1Field.Visible = False
        Me.ComboHomeAddress2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboHomeAddress2.FormattingEnabled = True
        Me.ComboHomeAddress2.Location = New System.Drawing.Point(975, 111)
        Me.ComboHomeAddress2.Name = "ComboHomeAddress2"
        Me.ComboHomeAddress2.Size = New System.Drawing.Size(450, 40)
        Me.ComboHomeAddress2.Sorted = True
        Me.ComboHomeAddress2.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.ComboHomeAddress2, "Usually the Act! Home Address 2 Field")
        Me.ComboHomeAddress3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboHomeAddress3.FormattingEnabled = True
        Me.ComboHomeAddress3.Location = New System.Drawing.Point(975, 168)
        Me.ComboHomeAddress3.Name = "ComboHomeAddress3"
        Me.ComboHomeAddress3.Size = New System.Drawing.Size(450, 40)
        Me.ComboHomeAddress3.Sorted = True
        Me.ComboHomeAddress3.TabIndex = 12
        Me.ToolTip1.SetToolTip(Me.ComboHomeAddress3, "Usually the Act! Home Address 3 Field")
        Me.TabPage26.Controls.Add(Me.TextBox7)
        Me.TabPage26.Controls.Add(Me.Label80)
        Me.TabPage26.Controls.Add(Me.ComboOtherAddressCountry)
        Me.TabPage26.Controls.Add(Me.TxtOtherAddressCountry)
        Me.TabPage26.Controls.Add(Me.Label74)
        Me.TabPage26.Controls.Add(Me.ComboOtherPostalCode)
        Me.TabPage26.Controls.Add(Me.txtOtherAddressPostalCode)
        Me.TabPage26.Controls.Add(Me.Label75)
        Me.TabPage26.Controls.Add(Me.ComboOtherState)
        Me.TabPage26.Controls.Add(Me.txtOtherAddressState)
        Me.TabPage26.Controls.Add(Me.Label76)
        Me.TabPage26.Controls.Add(Me.ComboOtherCity)
        Me.TabPage26.Controls.Add(Me.txtOtherAddressCity)
        Me.TabPage26.Controls.Add(Me.txtOtherAddress3Field)
        Me.TabPage26.Controls.Add(Me.txtOtherAddress2Field)
        Me.TabPage26.Controls.Add(Me.txtOtherAddress1Field)
        Me.TabPage26.Controls.Add(Me.ComboOtherAddress3)
        Me.TabPage26.Controls.Add(Me.ComboOtherAddress2)
        Me.TabPage26.Controls.Add(Me.ComboOtherAddress1)
        Me.TabPage26.Controls.Add(Me.Label61)
        Me.TabPage26.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPage26.Location = New System.Drawing.Point(10, 49)
        Me.TabPage26.Name = "TabPage26"
        Me.TabPage26.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage26.Size = New System.Drawing.Size(3773, 1374)
        Me.TabPage26.TabIndex = 1
        Me.TabPage26.Text = "Secondary Addresses"
        Me.TabPage26.UseVisualStyleBackColor = True
        Me.TextBox7.AcceptsReturn = True
        Me.TextBox7.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBox7.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox7.ForeColor = System.Drawing.Color.White
        Me.TextBox7.Location = New System.Drawing.Point(1602, 49)
        Me.TextBox7.Multiline = True
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.ReadOnly = True
        Me.TextBox7.Size = New System.Drawing.Size(374, 519)
        Me.TextBox7.TabIndex = 291
        Me.TextBox7.Text = resources.GetString("TextBox7.Text")
        Me.TextBox7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Label80.AutoSize = True
        Me.Label80.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label80.Location = New System.Drawing.Point(31, 514)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(306, 33)
        Me.Label80.TabIndex = 288
        Me.Label80.Text = "OtherAddressCountry"
        Me.ComboOtherAddressCountry.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboOtherAddressCountry.FormattingEnabled = True
        Me.ComboOtherAddressCountry.Location = New System.Drawing.Point(109, 553)
        Me.ComboOtherAddressCountry.Name = "ComboOtherAddressCountry"
        Me.ComboOtherAddressCountry.Size = New System.Drawing.Size(450, 40)
        Me.ComboOtherAddressCountry.Sorted = True
        Me.ComboOtherAddressCountry.TabIndex = 26
        Me.TxtOtherAddressCountry.Location = New System.Drawing.Point(663, 519)
        Me.TxtOtherAddressCountry.Name = "TxtOtherAddressCountry"
        Me.TxtOtherAddressCountry.Size = New System.Drawing.Size(36, 39)
        Me.TxtOtherAddressCountry.TabIndex = 290
        Me.TxtOtherAddressCountry.Visible = False
        Me.Label74.AutoSize = True
        Me.Label74.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label74.Location = New System.Drawing.Point(31, 416)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(352, 33)
        Me.Label74.TabIndex = 282
        Me.Label74.Text = "OtherAddressPostalCode"
        Me.ComboOtherPostalCode.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboOtherPostalCode.FormattingEnabled = True
        Me.ComboOtherPostalCode.Location = New System.Drawing.Point(109, 455)
        Me.ComboOtherPostalCode.Name = "ComboOtherPostalCode"
        Me.ComboOtherPostalCode.Size = New System.Drawing.Size(450, 40)
        Me.ComboOtherPostalCode.Sorted = True
        Me.ComboOtherPostalCode.TabIndex = 25
        Me.txtOtherAddressPostalCode.Location = New System.Drawing.Point(663, 437)
        Me.txtOtherAddressPostalCode.Name = "txtOtherAddressPostalCode"
        Me.txtOtherAddressPostalCode.Size = New System.Drawing.Size(36, 39)
        Me.txtOtherAddressPostalCode.TabIndex = 284
        Me.txtOtherAddressPostalCode.Visible = False
        Me.Label75.AutoSize = True
        Me.Label75.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label75.Location = New System.Drawing.Point(26, 320)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(268, 33)
        Me.Label75.TabIndex = 279
        Me.Label75.Text = "OtherAddressState"
        Me.ComboOtherState.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboOtherState.FormattingEnabled = True
        Me.ComboOtherState.Location = New System.Drawing.Point(109, 354)
        Me.ComboOtherState.Name = "ComboOtherState"
        Me.ComboOtherState.Size = New System.Drawing.Size(450, 40)
        Me.ComboOtherState.Sorted = True
        Me.ComboOtherState.TabIndex = 24
        Me.txtOtherAddressState.Location = New System.Drawing.Point(679, 315)
        Me.txtOtherAddressState.Name = "txtOtherAddressState"
        Me.txtOtherAddressState.Size = New System.Drawing.Size(36, 39)
        Me.txtOtherAddressState.TabIndex = 281
        Me.txtOtherAddressState.Visible = False
        Me.Label76.AutoSize = True
        Me.Label76.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label76.Location = New System.Drawing.Point(31, 230)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(252, 33)
        Me.Label76.TabIndex = 276
        Me.Label76.Text = "OtherAddressCity"
        Me.ComboOtherCity.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboOtherCity.FormattingEnabled = True
        Me.ComboOtherCity.Location = New System.Drawing.Point(109, 261)
        Me.ComboOtherCity.Name = "ComboOtherCity"
        Me.ComboOtherCity.Size = New System.Drawing.Size(450, 40)
        Me.ComboOtherCity.Sorted = True
        Me.ComboOtherCity.TabIndex = 23
        Me.txtOtherAddressCity.Location = New System.Drawing.Point(679, 261)
        Me.txtOtherAddressCity.Name = "txtOtherAddressCity"
        Me.txtOtherAddressCity.Size = New System.Drawing.Size(36, 39)
        Me.txtOtherAddressCity.TabIndex = 278
        Me.txtOtherAddressCity.Visible = False
        Me.txtOtherAddress3Field.Location = New System.Drawing.Point(663, 199)
        Me.txtOtherAddress3Field.Name = "txtOtherAddress3Field"
        Me.txtOtherAddress3Field.Size = New System.Drawing.Size(36, 39)
        Me.txtOtherAddress3Field.TabIndex = 254
        Me.txtOtherAddress3Field.Visible = False
        Me.txtOtherAddress2Field.Location = New System.Drawing.Point(663, 132)
        Me.txtOtherAddress2Field.Name = "txtOtherAddress2Field"
        Me.txtOtherAddress2Field.Size = New System.Drawing.Size(36, 39)
        Me.txtOtherAddress2Field.TabIndex = 253
        Me.txtOtherAddress2Field.Visible = False
        Me.txtOtherAddress1Field.Location = New System.Drawing.Point(663, 65)
        Me.txtOtherAddress1Field.Name = "txtOtherAddress1Field"
        Me.txtOtherAddress1Field.Size = New System.Drawing.Size(36, 39)
        Me.txtOtherAddress1Field.TabIndex = 252
        Me.txtOtherAddress1Field.Visible = False
        Me.ComboOtherAddress3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboOtherAddress3.FormattingEnabled = True
        Me.ComboOtherAddress3.Location = New System.Drawing.Point(109, 173)
        Me.ComboOtherAddress3.Name = "ComboOtherAddress3"
        Me.ComboOtherAddress3.Size = New System.Drawing.Size(450, 40)
        Me.ComboOtherAddress3.Sorted = True
        Me.ComboOtherAddress3.TabIndex = 22
        Me.ComboOtherAddress2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboOtherAddress2.FormattingEnabled = True
        Me.ComboOtherAddress2.Location = New System.Drawing.Point(109, 116)
        Me.ComboOtherAddress2.Name = "ComboOtherAddress2"
        Me.ComboOtherAddress2.Size = New System.Drawing.Size(450, 40)
        Me.ComboOtherAddress2.Sorted = True
        Me.ComboOtherAddress2.TabIndex = 21
        Me.ComboOtherAddress1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboOtherAddress1.FormattingEnabled = True
        Me.ComboOtherAddress1.Location = New System.Drawing.Point(109, 59)
        Me.ComboOtherAddress1.Name = "ComboOtherAddress1"
        Me.ComboOtherAddress1.Size = New System.Drawing.Size(450, 40)
        Me.ComboOtherAddress1.Sorted = True
        Me.ComboOtherAddress1.TabIndex = 20
        Me.Label61.AutoSize = True
        Me.Label61.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label61.Location = New System.Drawing.Point(31, 18)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(279, 33)
        Me.Label61.TabIndex = 12
        Me.Label61.Text = "OtherAddressStreet"
        Me.TabPage23.Controls.Add(Me.Label70)
        Me.TabPage23.Controls.Add(Me.TextBox6)
        Me.TabPage23.Controls.Add(Me.lblCalendarCleared)
        Me.TabPage23.Controls.Add(Me.txtCalendarClearedTag)
        Me.TabPage23.Controls.Add(Me.Label7)
        Me.TabPage23.Controls.Add(Me.ComboCalendarActionWhenClear)
        Me.TabPage23.Controls.Add(Me.Label56)
        Me.TabPage23.Controls.Add(Me.ComboACTCalendarCategories)
        Me.TabPage23.Location = New System.Drawing.Point(10, 49)
        Me.TabPage23.Name = "TabPage23"
        Me.TabPage23.Size = New System.Drawing.Size(2718, 1070)
        Me.TabPage23.TabIndex = 5
        Me.TabPage23.Text = "Calendar"
        Me.TabPage23.UseVisualStyleBackColor = True
        Me.Label70.AutoSize = True
        Me.Label70.Location = New System.Drawing.Point(770, 80)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(921, 64)
        Me.Label70.TabIndex = 293
        Me.Label70.Text = "Note: Recurring Activities are automatically removed in Outlook/Exchange. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This setti" & "ng only applies to single activities."
        Me.TextBox6.AcceptsReturn = True
        Me.TextBox6.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBox6.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox6.ForeColor = System.Drawing.Color.White
        Me.TextBox6.Location = New System.Drawing.Point(44, 571)
        Me.TextBox6.Multiline = True
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(697, 217)
        Me.TextBox6.TabIndex = 292
        Me.TextBox6.Text = resources.GetString("TextBox6.Text")
        Me.TextBox6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.lblCalendarCleared.AutoSize = True
        Me.lblCalendarCleared.Location = New System.Drawing.Point(49, 158)
        Me.lblCalendarCleared.Name = "lblCalendarCleared"
        Me.lblCalendarCleared.Size = New System.Drawing.Size(161, 32)
        Me.lblCalendarCleared.TabIndex = 255
        Me.lblCalendarCleared.Text = "Cleared Tag"
        Me.txtCalendarClearedTag.Location = New System.Drawing.Point(237, 147)
        Me.txtCalendarClearedTag.Name = "txtCalendarClearedTag"
        Me.txtCalendarClearedTag.Size = New System.Drawing.Size(306, 38)
        Me.txtCalendarClearedTag.TabIndex = 254
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(13, 39)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(2044, 41)
        Me.Label7.TabIndex = 253
        Me.Label7.Text = "Action to Take in Exchange/Outlook When Act! Calendar Items are Cleared"
        Me.ComboCalendarActionWhenClear.FormattingEnabled = True
        Me.ComboCalendarActionWhenClear.Items.AddRange(New Object() {"Delete Item in Outlook", "Add Cleared Tag in Outlook"})
        Me.ComboCalendarActionWhenClear.Location = New System.Drawing.Point(44, 85)
        Me.ComboCalendarActionWhenClear.Name = "ComboCalendarActionWhenClear"
        Me.ComboCalendarActionWhenClear.Size = New System.Drawing.Size(710, 40)
        Me.ComboCalendarActionWhenClear.TabIndex = 252
        Me.Label56.BackColor = System.Drawing.Color.Transparent
        Me.Label56.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label56.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label56.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label56.Location = New System.Drawing.Point(13, 225)
        Me.Label56.Name = "Label56"
        Me.Label56.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label56.Size = New System.Drawing.Size(679, 31)
        Me.Label56.TabIndex = 250
        Me.Label56.Text = "Act! To Exchange/Outlook Calendar Categories"
        Me.ComboACTCalendarCategories.FormattingEnabled = True
        Me.ComboACTCalendarCategories.Items.AddRange(New Object() {"Do Not Transfer", "Transfer Act! Type to Outlook Categories"})
        Me.ComboACTCalendarCategories.Location = New System.Drawing.Point(44, 261)
        Me.ComboACTCalendarCategories.Name = "ComboACTCalendarCategories"
        Me.ComboACTCalendarCategories.Size = New System.Drawing.Size(710, 40)
        Me.ComboACTCalendarCategories.TabIndex = 249
        Me.TabPage24.Controls.Add(Me.Label71)
        Me.TabPage24.Controls.Add(Me.TextBox9)
        Me.TabPage24.Controls.Add(Me.lblTaskCleared)
        Me.TabPage24.Controls.Add(Me.txtTasksClearedTag)
        Me.TabPage24.Controls.Add(Me.Label66)
        Me.TabPage24.Controls.Add(Me.ComboTasksTodoWhenCleared)
        Me.TabPage24.Controls.Add(Me.Label57)
        Me.TabPage24.Controls.Add(Me.ComboACTTasksCategories)
        Me.TabPage24.Location = New System.Drawing.Point(10, 49)
        Me.TabPage24.Name = "TabPage24"
        Me.TabPage24.Size = New System.Drawing.Size(2718, 1070)
        Me.TabPage24.TabIndex = 6
        Me.TabPage24.Text = "Tasks"
        Me.TabPage24.UseVisualStyleBackColor = True
        Me.Label71.AutoSize = True
        Me.Label71.Location = New System.Drawing.Point(827, 225)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(921, 64)
        Me.Label71.TabIndex = 294
        Me.Label71.Text = "Note: Recurring Activities are automatically removed in Outlook/Exchange. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This setti" & "ng only applies to single activities."
        Me.TextBox9.AcceptsReturn = True
        Me.TextBox9.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBox9.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox9.ForeColor = System.Drawing.Color.White
        Me.TextBox9.Location = New System.Drawing.Point(62, 385)
        Me.TextBox9.Multiline = True
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(697, 217)
        Me.TextBox9.TabIndex = 293
        Me.TextBox9.Text = resources.GetString("TextBox9.Text")
        Me.TextBox9.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.lblTaskCleared.AutoSize = True
        Me.lblTaskCleared.Location = New System.Drawing.Point(73, 297)
        Me.lblTaskCleared.Name = "lblTaskCleared"
        Me.lblTaskCleared.Size = New System.Drawing.Size(161, 32)
        Me.lblTaskCleared.TabIndex = 259
        Me.lblTaskCleared.Text = "Cleared Tag"
        Me.txtTasksClearedTag.Location = New System.Drawing.Point(260, 287)
        Me.txtTasksClearedTag.Name = "txtTasksClearedTag"
        Me.txtTasksClearedTag.Size = New System.Drawing.Size(307, 38)
        Me.txtTasksClearedTag.TabIndex = 258
        Me.Label66.BackColor = System.Drawing.Color.Transparent
        Me.Label66.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label66.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label66.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label66.Location = New System.Drawing.Point(36, 176)
        Me.Label66.Name = "Label66"
        Me.Label66.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label66.Size = New System.Drawing.Size(1274, 44)
        Me.Label66.TabIndex = 257
        Me.Label66.Text = "Action to Take in Exchange/Outlook When Act! Todo's are Cleared"
        Me.ComboTasksTodoWhenCleared.FormattingEnabled = True
        Me.ComboTasksTodoWhenCleared.Items.AddRange(New Object() {"Delete Item in Outlook", "Add Cleared Tag in Outlook"})
        Me.ComboTasksTodoWhenCleared.Location = New System.Drawing.Point(68, 225)
        Me.ComboTasksTodoWhenCleared.Name = "ComboTasksTodoWhenCleared"
        Me.ComboTasksTodoWhenCleared.Size = New System.Drawing.Size(709, 40)
        Me.ComboTasksTodoWhenCleared.TabIndex = 256
        Me.Label57.BackColor = System.Drawing.Color.Transparent
        Me.Label57.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label57.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label57.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label57.Location = New System.Drawing.Point(36, 44)
        Me.Label57.Name = "Label57"
        Me.Label57.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label57.Size = New System.Drawing.Size(679, 31)
        Me.Label57.TabIndex = 252
    End Sub

End Class
