Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart6()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.txtSubjectLineMatch.Name = "txtSubjectLineMatch"
        Me.txtSubjectLineMatch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSubjectLineMatch.Size = New System.Drawing.Size(747, 38)
        Me.txtSubjectLineMatch.TabIndex = 272
        Me.ToolTip1.SetToolTip(Me.txtSubjectLineMatch, "Subject Line String to match ")
        Me.Label136.BackColor = System.Drawing.Color.Transparent
        Me.Label136.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label136.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label136.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label136.Location = New System.Drawing.Point(73, 111)
        Me.Label136.Name = "Label136"
        Me.Label136.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label136.Size = New System.Drawing.Size(221, 44)
        Me.Label136.TabIndex = 273
        Me.Label136.Text = "ID Match String"
        Me.grpEmailAutoCreateContactOption.Controls.Add(Me.Label151)
        Me.grpEmailAutoCreateContactOption.Controls.Add(Me.chkEmailAddContactIfNoMatch)
        Me.grpEmailAutoCreateContactOption.Location = New System.Drawing.Point(36, 266)
        Me.grpEmailAutoCreateContactOption.Name = "grpEmailAutoCreateContactOption"
        Me.grpEmailAutoCreateContactOption.Size = New System.Drawing.Size(2044, 426)
        Me.grpEmailAutoCreateContactOption.TabIndex = 302
        Me.grpEmailAutoCreateContactOption.TabStop = False
        Me.grpEmailAutoCreateContactOption.Text = "Create Contact in Act! if Email Address Not Found Option"
        '
        'Label151
        '
        Me.Label151.AutoSize = True
        Me.Label151.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label151.Location = New System.Drawing.Point(39, 54)
        Me.Label151.Name = "Label151"
        Me.Label151.Size = New System.Drawing.Size(648, 33)
        Me.Label151.TabIndex = 1
        Me.Label151.Text = "Create Act! Contact if Email Address Not Found"
        '
        'chkEmailAddContactIfNoMatch
        '
        Me.chkEmailAddContactIfNoMatch.AutoSize = True
        Me.chkEmailAddContactIfNoMatch.Location = New System.Drawing.Point(60, 106)
        Me.chkEmailAddContactIfNoMatch.Name = "chkEmailAddContactIfNoMatch"
        Me.chkEmailAddContactIfNoMatch.Size = New System.Drawing.Size(730, 36)
        Me.chkEmailAddContactIfNoMatch.TabIndex = 0
        Me.chkEmailAddContactIfNoMatch.Text = "Enable Act! Contact Creation if Email Address not found"
        Me.chkEmailAddContactIfNoMatch.UseVisualStyleBackColor = True
        '
        'chkInboxUseRecipients
        '
        Me.chkInboxUseRecipients.AutoSize = True
        Me.chkInboxUseRecipients.Location = New System.Drawing.Point(1225, 183)
        Me.chkInboxUseRecipients.Name = "chkInboxUseRecipients"
        Me.chkInboxUseRecipients.Size = New System.Drawing.Size(561, 36)
        Me.chkInboxUseRecipients.TabIndex = 301
        Me.chkInboxUseRecipients.Text = "Use Email Recipients for Inbox Integration"
        Me.chkInboxUseRecipients.UseVisualStyleBackColor = True
        '
        'chkOnlyMatchIfNamesAndEmailAddressMatch
        '
        Me.chkOnlyMatchIfNamesAndEmailAddressMatch.AutoSize = True
        Me.chkOnlyMatchIfNamesAndEmailAddressMatch.Location = New System.Drawing.Point(1225, 106)
        Me.chkOnlyMatchIfNamesAndEmailAddressMatch.Name = "chkOnlyMatchIfNamesAndEmailAddressMatch"
        Me.chkOnlyMatchIfNamesAndEmailAddressMatch.Size = New System.Drawing.Size(613, 36)
        Me.chkOnlyMatchIfNamesAndEmailAddressMatch.TabIndex = 300
        Me.chkOnlyMatchIfNamesAndEmailAddressMatch.Text = "Only match if names and email address match"
        Me.chkOnlyMatchIfNamesAndEmailAddressMatch.UseVisualStyleBackColor = True
        '
        'chkMatchByFirstAndLastNames
        '
        Me.chkMatchByFirstAndLastNames.AutoSize = True
        Me.chkMatchByFirstAndLastNames.Location = New System.Drawing.Point(1225, 142)
        Me.chkMatchByFirstAndLastNames.Name = "chkMatchByFirstAndLastNames"
        Me.chkMatchByFirstAndLastNames.Size = New System.Drawing.Size(444, 36)
        Me.chkMatchByFirstAndLastNames.TabIndex = 299
        Me.chkMatchByFirstAndLastNames.Text = "Search by First and Last Names"
        Me.chkMatchByFirstAndLastNames.UseVisualStyleBackColor = True
        '
        'grpSubjectDelimiters
        '
        Me.grpSubjectDelimiters.Controls.Add(Me.lblEmailMatchEnd)
        Me.grpSubjectDelimiters.Controls.Add(Me.txtEmailFieldBeginString)
        Me.grpSubjectDelimiters.Controls.Add(Me.lblEmailMatchBegin)
        Me.grpSubjectDelimiters.Controls.Add(Me.txtEmailFieldEndString)
        Me.grpSubjectDelimiters.Location = New System.Drawing.Point(36, 230)
        Me.grpSubjectDelimiters.Name = "grpSubjectDelimiters"
        Me.grpSubjectDelimiters.Size = New System.Drawing.Size(923, 152)
        Me.grpSubjectDelimiters.TabIndex = 297
        Me.grpSubjectDelimiters.TabStop = False
        Me.grpSubjectDelimiters.Text = "Subject Field Delimiters"
        '
        'lblEmailMatchEnd
        '
        Me.lblEmailMatchEnd.AutoSize = True
        Me.lblEmailMatchEnd.Location = New System.Drawing.Point(476, 39)
        Me.lblEmailMatchEnd.Name = "lblEmailMatchEnd"
        Me.lblEmailMatchEnd.Size = New System.Drawing.Size(209, 32)
        Me.lblEmailMatchEnd.TabIndex = 293
        Me.lblEmailMatchEnd.Text = "Field End String"
        '
        'txtEmailFieldBeginString
        '
        Me.txtEmailFieldBeginString.Location = New System.Drawing.Point(151, 80)
        Me.txtEmailFieldBeginString.Name = "txtEmailFieldBeginString"
        Me.txtEmailFieldBeginString.Size = New System.Drawing.Size(213, 38)
        Me.txtEmailFieldBeginString.TabIndex = 290
        '
        'lblEmailMatchBegin
        '
        Me.lblEmailMatchBegin.AutoSize = True
        Me.lblEmailMatchBegin.Location = New System.Drawing.Point(146, 39)
        Me.lblEmailMatchBegin.Name = "lblEmailMatchBegin"
        Me.lblEmailMatchBegin.Size = New System.Drawing.Size(230, 32)
        Me.lblEmailMatchBegin.TabIndex = 291
        Me.lblEmailMatchBegin.Text = "Field Begin String"
        '
        'txtEmailFieldEndString
        '
        Me.txtEmailFieldEndString.Location = New System.Drawing.Point(481, 80)
        Me.txtEmailFieldEndString.Name = "txtEmailFieldEndString"
        Me.txtEmailFieldEndString.Size = New System.Drawing.Size(213, 38)
        Me.txtEmailFieldEndString.TabIndex = 292
        '
        'Label125
        '
        Me.Label125.AutoSize = True
        Me.Label125.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label125.Location = New System.Drawing.Point(16, 114)
        Me.Label125.Name = "Label125"
        Me.Label125.Size = New System.Drawing.Size(546, 33)
        Me.Label125.TabIndex = 295
        Me.Label125.Text = "Inbox Email Address Matching Strategy"
        '
        'ComboEmailMatchingStrategy
        '
        Me.ComboEmailMatchingStrategy.FormattingEnabled = True
        Me.ComboEmailMatchingStrategy.Items.AddRange(New Object() {"Match Sender Email Address", "Match Sender Email Address AND Parsed Subject Line Field (Includes Sent Items)", "Parse Body Text (Web Form)"})
        Me.ComboEmailMatchingStrategy.Location = New System.Drawing.Point(36, 163)
        Me.ComboEmailMatchingStrategy.Name = "ComboEmailMatchingStrategy"
        Me.ComboEmailMatchingStrategy.Size = New System.Drawing.Size(1155, 40)
        Me.ComboEmailMatchingStrategy.TabIndex = 294
        '
        'chkDetectBouncedEmails
        '
        Me.chkDetectBouncedEmails.AutoSize = True
        Me.chkDetectBouncedEmails.Location = New System.Drawing.Point(1157, 54)
        Me.chkDetectBouncedEmails.Name = "chkDetectBouncedEmails"
        Me.chkDetectBouncedEmails.Size = New System.Drawing.Size(337, 36)
        Me.chkDetectBouncedEmails.TabIndex = 289
        Me.chkDetectBouncedEmails.Text = "Detect Bounced Emails"
        Me.chkDetectBouncedEmails.UseVisualStyleBackColor = True
        '
        'lblBouncedEmailUserSetting
        '
        Me.lblBouncedEmailUserSetting.AutoSize = True
        Me.lblBouncedEmailUserSetting.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBouncedEmailUserSetting.Location = New System.Drawing.Point(1154, 13)
        Me.lblBouncedEmailUserSetting.Name = "lblBouncedEmailUserSetting"
        Me.lblBouncedEmailUserSetting.Size = New System.Drawing.Size(352, 33)
        Me.lblBouncedEmailUserSetting.TabIndex = 288
        Me.lblBouncedEmailUserSetting.Text = "Bounced Emails Settings"
        '
        'txtInboxActionsSetFieldID
        '
        Me.txtInboxActionsSetFieldID.Location = New System.Drawing.Point(1999, 13)
        Me.txtInboxActionsSetFieldID.Name = "txtInboxActionsSetFieldID"
        Me.txtInboxActionsSetFieldID.Size = New System.Drawing.Size(151, 38)
        Me.txtInboxActionsSetFieldID.TabIndex = 274
        Me.txtInboxActionsSetFieldID.Visible = False
        '
        'ComboInboxSetFieldAction
        '
        Me.ComboInboxSetFieldAction.FormattingEnabled = True
        Me.ComboInboxSetFieldAction.Location = New System.Drawing.Point(270, 54)
        Me.ComboInboxSetFieldAction.Name = "ComboInboxSetFieldAction"
        Me.ComboInboxSetFieldAction.Size = New System.Drawing.Size(432, 40)
        Me.ComboInboxSetFieldAction.TabIndex = 273
        Me.ComboInboxSetFieldAction.Text = "<None>"
        '
        'Label84
        '
        Me.Label84.AutoSize = True
        Me.Label84.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label84.Location = New System.Drawing.Point(16, 13)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(652, 33)
        Me.Label84.TabIndex = 272
        Me.Label84.Text = "Set a field on contact(s) when Email is received"
        '
        'txtInboxActionsSetFieldValue
        '
        Me.txtInboxActionsSetFieldValue.AcceptsReturn = True
        Me.txtInboxActionsSetFieldValue.BackColor = System.Drawing.SystemColors.Window
        Me.txtInboxActionsSetFieldValue.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtInboxActionsSetFieldValue.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInboxActionsSetFieldValue.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInboxActionsSetFieldValue.Location = New System.Drawing.Point(827, 62)
        Me.txtInboxActionsSetFieldValue.MaxLength = 0
        Me.txtInboxActionsSetFieldValue.Name = "txtInboxActionsSetFieldValue"
        Me.txtInboxActionsSetFieldValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtInboxActionsSetFieldValue.Size = New System.Drawing.Size(203, 38)
        Me.txtInboxActionsSetFieldValue.TabIndex = 270
        '
        'Label102
        '
        Me.Label102.BackColor = System.Drawing.Color.Transparent
        Me.Label102.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label102.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label102.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label102.Location = New System.Drawing.Point(718, 70)
        Me.Label102.Name = "Label102"
        Me.Label102.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label102.Size = New System.Drawing.Size(187, 36)
        Me.Label102.TabIndex = 271
        Me.Label102.Text = "Value"
        '
        'Label104
        '
        Me.Label104.BackColor = System.Drawing.Color.Transparent
        Me.Label104.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label104.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label104.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label104.Location = New System.Drawing.Point(29, 62)
        Me.Label104.Name = "Label104"
        Me.Label104.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label104.Size = New System.Drawing.Size(226, 39)
        Me.Label104.TabIndex = 269
        Me.Label104.Text = "Act! Field"
        '
        'TabPage38
        '
        Me.TabPage38.Controls.Add(Me.ComboIntegrateUserOption)
        Me.TabPage38.Controls.Add(Me.Label82)
        Me.TabPage38.Controls.Add(Me.Label12)
        Me.TabPage38.Controls.Add(Me.txtEmailExcludeFromIntegration)
        Me.TabPage38.Controls.Add(Me.Label128)
        Me.TabPage38.Controls.Add(Me.ComboEmailPrivateAction)
        Me.TabPage38.Controls.Add(Me.Label129)
        Me.TabPage38.Controls.Add(Me.ComboEmailTagAction)
        Me.TabPage38.Controls.Add(Me.Label130)
        Me.TabPage38.Controls.Add(Me.txtEmailPrivacyTag)
        Me.TabPage38.Controls.Add(Me.ComboEmailPublicPrivacy)
        Me.TabPage38.Location = New System.Drawing.Point(10, 49)
        Me.TabPage38.Name = "TabPage38"
        Me.TabPage38.Size = New System.Drawing.Size(2120, 879)
        Me.TabPage38.TabIndex = 6
        Me.TabPage38.Text = "Privacy Settings"
        Me.TabPage38.UseVisualStyleBackColor = True
        '
        'ComboIntegrateUserOption
        '
        Me.ComboIntegrateUserOption.FormattingEnabled = True
        Me.ComboIntegrateUserOption.Items.AddRange(New Object() {"Integrate", "DO NOT Integrate"})
        Me.ComboIntegrateUserOption.Location = New System.Drawing.Point(44, 426)
        Me.ComboIntegrateUserOption.Name = "ComboIntegrateUserOption"
        Me.ComboIntegrateUserOption.Size = New System.Drawing.Size(554, 40)
        Me.ComboIntegrateUserOption.TabIndex = 313
        Me.ComboIntegrateUserOption.Text = "Integrate"
        '
        'Label82
        '
        Me.Label82.AutoSize = True
        Me.Label82.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label82.Location = New System.Drawing.Point(36, 385)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(335, 33)
        Me.Label82.TabIndex = 312
        Me.Label82.Text = "Act! User-To-User Email"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(36, 261)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(612, 33)
        Me.Label12.TabIndex = 310
        Me.Label12.Text = """Exclude from Integration"" Subject Keyword"
        '
        'txtEmailExcludeFromIntegration
        '
        Me.txtEmailExcludeFromIntegration.Location = New System.Drawing.Point(44, 302)
        Me.txtEmailExcludeFromIntegration.Name = "txtEmailExcludeFromIntegration"
        Me.txtEmailExcludeFromIntegration.Size = New System.Drawing.Size(637, 38)
        Me.txtEmailExcludeFromIntegration.TabIndex = 309
        '
        'Label128
        '
        Me.Label128.AutoSize = True
        Me.Label128.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label128.Location = New System.Drawing.Point(36, 137)
        Me.Label128.Name = "Label128"
        Me.Label128.Size = New System.Drawing.Size(259, 33)
        Me.Label128.TabIndex = 308
        Me.Label128.Text = "All Private  Emails"
        '
        'ComboEmailPrivateAction
        '
        Me.ComboEmailPrivateAction.FormattingEnabled = True
        Me.ComboEmailPrivateAction.Items.AddRange(New Object() {"Set Email as Private in Act!", "Set Email as Public in Act!", "Do Not Integrate Email"})
        Me.ComboEmailPrivateAction.Location = New System.Drawing.Point(44, 176)
        Me.ComboEmailPrivateAction.Name = "ComboEmailPrivateAction"
        Me.ComboEmailPrivateAction.Size = New System.Drawing.Size(554, 40)
        Me.ComboEmailPrivateAction.TabIndex = 307
        '
        'Label129
        '
        Me.Label129.AutoSize = True
        Me.Label129.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label129.Location = New System.Drawing.Point(36, 31)
        Me.Label129.Name = "Label129"
        Me.Label129.Size = New System.Drawing.Size(242, 33)
        Me.Label129.TabIndex = 306
        Me.Label129.Text = "All Public Emails"
        '
        'ComboEmailTagAction
        '
        Me.ComboEmailTagAction.FormattingEnabled = True
        Me.ComboEmailTagAction.Items.AddRange(New Object() {"Flag email as private in Act!", "Do not integrate email"})
        Me.ComboEmailTagAction.Location = New System.Drawing.Point(842, 127)
        Me.ComboEmailTagAction.Name = "ComboEmailTagAction"
        Me.ComboEmailTagAction.Size = New System.Drawing.Size(554, 40)
        Me.ComboEmailTagAction.TabIndex = 305
        Me.ComboEmailTagAction.Visible = False
        '
        'Label130
        '
        Me.Label130.BackColor = System.Drawing.Color.Transparent
        Me.Label130.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label130.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label130.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label130.Location = New System.Drawing.Point(835, 72)
        Me.Label130.Name = "Label130"
        Me.Label130.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label130.Size = New System.Drawing.Size(187, 47)
        Me.Label130.TabIndex = 304
        Me.Label130.Text = "Privacy Tag"
        Me.Label130.Visible = False
        '
        'txtEmailPrivacyTag
        '
        Me.txtEmailPrivacyTag.Location = New System.Drawing.Point(1037, 72)
        Me.txtEmailPrivacyTag.Name = "txtEmailPrivacyTag"
        Me.txtEmailPrivacyTag.Size = New System.Drawing.Size(362, 38)
        Me.txtEmailPrivacyTag.TabIndex = 303
        Me.txtEmailPrivacyTag.Visible = False
        '
        'ComboEmailPublicPrivacy
        '
        Me.ComboEmailPublicPrivacy.FormattingEnabled = True
        Me.ComboEmailPublicPrivacy.Items.AddRange(New Object() {"Set Email as Public in Act!", "Set Email as Private in Act!"})
        Me.ComboEmailPublicPrivacy.Location = New System.Drawing.Point(44, 72)
        Me.ComboEmailPublicPrivacy.Name = "ComboEmailPublicPrivacy"
        Me.ComboEmailPublicPrivacy.Size = New System.Drawing.Size(554, 40)
        Me.ComboEmailPublicPrivacy.TabIndex = 302
        '
        'TabPage43
        '
        Me.TabPage43.Controls.Add(Me.txtEmailCategoriesExcludeValue)
        Me.TabPage43.Controls.Add(Me.chkEmailCategoriesExcludeFromIntegration)
        Me.TabPage43.Controls.Add(Me.Label138)
        Me.TabPage43.Controls.Add(Me.ComboEmailActExcludeFieldname)
        Me.TabPage43.Controls.Add(Me.chkEmailExcludeIntegration)
        Me.TabPage43.Controls.Add(Me.Label13)
        Me.TabPage43.Controls.Add(Me.Label97)
        Me.TabPage43.Controls.Add(Me.txtEmailActIncludeFieldValue)
        Me.TabPage43.Controls.Add(Me.Label96)
        Me.TabPage43.Controls.Add(Me.ComboEmailActIncludeFieldname)
        Me.TabPage43.Controls.Add(Me.txtEmailActExcludeFieldValue)
        Me.TabPage43.Controls.Add(Me.Label40)
        Me.TabPage43.Controls.Add(Me.Label93)
        Me.TabPage43.Controls.Add(Me.Label58)
        Me.TabPage43.Controls.Add(Me.chkEmailIncludeIntegration)
        Me.TabPage43.Location = New System.Drawing.Point(10, 49)
        Me.TabPage43.Name = "TabPage43"
        Me.TabPage43.Size = New System.Drawing.Size(2120, 879)
        Me.TabPage43.TabIndex = 8
        Me.TabPage43.Text = "Exclusions/Inclusions"
        Me.TabPage43.UseVisualStyleBackColor = True
        '
        'txtEmailCategoriesExcludeValue
        '
        Me.txtEmailCategoriesExcludeValue.AcceptsReturn = True
        Me.txtEmailCategoriesExcludeValue.BackColor = System.Drawing.SystemColors.Window
        Me.txtEmailCategoriesExcludeValue.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtEmailCategoriesExcludeValue.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEmailCategoriesExcludeValue.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtEmailCategoriesExcludeValue.Location = New System.Drawing.Point(1053, 431)
        Me.txtEmailCategoriesExcludeValue.MaxLength = 0
        Me.txtEmailCategoriesExcludeValue.Name = "txtEmailCategoriesExcludeValue"
        Me.txtEmailCategoriesExcludeValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtEmailCategoriesExcludeValue.Size = New System.Drawing.Size(343, 38)
        Me.txtEmailCategoriesExcludeValue.TabIndex = 301
        '
        'chkEmailCategoriesExcludeFromIntegration
        '
        Me.chkEmailCategoriesExcludeFromIntegration.AutoSize = True
        Me.chkEmailCategoriesExcludeFromIntegration.Location = New System.Drawing.Point(96, 431)
        Me.chkEmailCategoriesExcludeFromIntegration.Name = "chkEmailCategoriesExcludeFromIntegration"
        Me.chkEmailCategoriesExcludeFromIntegration.Size = New System.Drawing.Size(799, 36)
        Me.chkEmailCategoriesExcludeFromIntegration.TabIndex = 300
        Me.chkEmailCategoriesExcludeFromIntegration.Text = "Exclude Email from Integration when Category Field is set to: "
        Me.chkEmailCategoriesExcludeFromIntegration.UseVisualStyleBackColor = True
        '
        'Label138
        '
        Me.Label138.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label138.Location = New System.Drawing.Point(26, 385)
        Me.Label138.Name = "Label138"
        Me.Label138.Size = New System.Drawing.Size(562, 39)
        Me.Label138.TabIndex = 299
        Me.Label138.Text = "Email Exclusion Category"
        Me.Label138.Visible = False
        '
        'ComboEmailActExcludeFieldname
        '
        Me.ComboEmailActExcludeFieldname.FormattingEnabled = True
        Me.ComboEmailActExcludeFieldname.Location = New System.Drawing.Point(395, 137)
        Me.ComboEmailActExcludeFieldname.Name = "ComboEmailActExcludeFieldname"
        Me.ComboEmailActExcludeFieldname.Size = New System.Drawing.Size(515, 40)
        Me.ComboEmailActExcludeFieldname.TabIndex = 250
        Me.ComboEmailActExcludeFieldname.Text = "<None>"
        '
        'chkEmailExcludeIntegration
        '
        Me.chkEmailExcludeIntegration.AutoSize = True
        Me.chkEmailExcludeIntegration.Location = New System.Drawing.Point(96, 80)
        Me.chkEmailExcludeIntegration.Name = "chkEmailExcludeIntegration"
        Me.chkEmailExcludeIntegration.Size = New System.Drawing.Size(661, 36)
        Me.chkEmailExcludeIntegration.TabIndex = 243
        Me.chkEmailExcludeIntegration.Text = "Exclude Integration with contacts with this field set"
        Me.chkEmailExcludeIntegration.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(26, 204)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(594, 33)
        Me.Label13.TabIndex = 267
        Me.Label13.Text = "Only Include Email Integration for Contacts"
        '
        'Label97
        '
        Me.Label97.BackColor = System.Drawing.Color.Transparent
        Me.Label97.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label97.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label97.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label97.Location = New System.Drawing.Point(153, 142)
        Me.Label97.Name = "Label97"
        Me.Label97.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label97.Size = New System.Drawing.Size(227, 39)
        Me.Label97.TabIndex = 245
        Me.Label97.Text = "Act! Field"
        '
        'txtEmailActIncludeFieldValue
        '
        Me.txtEmailActIncludeFieldValue.AcceptsReturn = True
        Me.txtEmailActIncludeFieldValue.BackColor = System.Drawing.SystemColors.Window
        Me.txtEmailActIncludeFieldValue.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtEmailActIncludeFieldValue.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEmailActIncludeFieldValue.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtEmailActIncludeFieldValue.Location = New System.Drawing.Point(1053, 302)
        Me.txtEmailActIncludeFieldValue.MaxLength = 0
        Me.txtEmailActIncludeFieldValue.Name = "txtEmailActIncludeFieldValue"
        Me.txtEmailActIncludeFieldValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtEmailActIncludeFieldValue.Size = New System.Drawing.Size(343, 38)
        Me.txtEmailActIncludeFieldValue.TabIndex = 265
        '
        'Label96
        '
        Me.Label96.BackColor = System.Drawing.Color.Transparent
        Me.Label96.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label96.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label96.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label96.Location = New System.Drawing.Point(926, 142)
        Me.Label96.Name = "Label96"
        Me.Label96.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label96.Size = New System.Drawing.Size(119, 41)
        Me.Label96.TabIndex = 248
        Me.Label96.Text = "Value"
        '
        'ComboEmailActIncludeFieldname
        '
        Me.ComboEmailActIncludeFieldname.FormattingEnabled = True
        Me.ComboEmailActIncludeFieldname.Location = New System.Drawing.Point(395, 302)
        Me.ComboEmailActIncludeFieldname.Name = "ComboEmailActIncludeFieldname"
        Me.ComboEmailActIncludeFieldname.Size = New System.Drawing.Size(515, 40)
        Me.ComboEmailActIncludeFieldname.TabIndex = 268
        Me.ComboEmailActIncludeFieldname.Text = "<None>"
        '
        'txtEmailActExcludeFieldValue
        '
        Me.txtEmailActExcludeFieldValue.AcceptsReturn = True
        Me.txtEmailActExcludeFieldValue.BackColor = System.Drawing.SystemColors.Window
        Me.txtEmailActExcludeFieldValue.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtEmailActExcludeFieldValue.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEmailActExcludeFieldValue.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtEmailActExcludeFieldValue.Location = New System.Drawing.Point(1053, 137)
        Me.txtEmailActExcludeFieldValue.MaxLength = 0
        Me.txtEmailActExcludeFieldValue.Name = "txtEmailActExcludeFieldValue"
        Me.txtEmailActExcludeFieldValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtEmailActExcludeFieldValue.Size = New System.Drawing.Size(343, 38)
        Me.txtEmailActExcludeFieldValue.TabIndex = 247
        '
        'Label40
        '
        Me.Label40.BackColor = System.Drawing.Color.Transparent
        Me.Label40.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label40.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label40.Location = New System.Drawing.Point(926, 307)
        Me.Label40.Name = "Label40"
        Me.Label40.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label40.Size = New System.Drawing.Size(119, 44)
        Me.Label40.TabIndex = 266
        Me.Label40.Text = "Value"
        '
        'Label93
        '
        Me.Label93.AutoSize = True
        Me.Label93.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label93.Location = New System.Drawing.Point(26, 36)
        Me.Label93.Name = "Label93"
        Me.Label93.Size = New System.Drawing.Size(534, 33)
        Me.Label93.TabIndex = 249
        Me.Label93.Text = "Exclude Email Integration for Contacts"
        '
        'Label58
        '
        Me.Label58.BackColor = System.Drawing.Color.Transparent
        Me.Label58.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label58.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label58.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label58.Location = New System.Drawing.Point(153, 310)
        Me.Label58.Name = "Label58"
        Me.Label58.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label58.Size = New System.Drawing.Size(227, 39)
        Me.Label58.TabIndex = 264
        Me.Label58.Text = "Act! Field"
        '
        'chkEmailIncludeIntegration
        '
        Me.chkEmailIncludeIntegration.AutoSize = True
        Me.chkEmailIncludeIntegration.Location = New System.Drawing.Point(96, 245)
        Me.chkEmailIncludeIntegration.Name = "chkEmailIncludeIntegration"
        Me.chkEmailIncludeIntegration.Size = New System.Drawing.Size(718, 36)
        Me.chkEmailIncludeIntegration.TabIndex = 263
        Me.chkEmailIncludeIntegration.Text = "Only Include Integration with contacts with this field set"
        Me.chkEmailIncludeIntegration.UseVisualStyleBackColor = True
        '
        'TabPage32
        '
        Me.TabPage32.Controls.Add(Me.GroupBox1)
        Me.TabPage32.Controls.Add(Me.GroupBox3)
        Me.TabPage32.Controls.Add(Me.GroupBox2)
        Me.TabPage32.Controls.Add(Me.Label95)
        Me.TabPage32.Controls.Add(Me.txtSentItemsDestinationFolderName)
        Me.TabPage32.Controls.Add(Me.lblSentItemsDestination)
        Me.TabPage32.Controls.Add(Me.Label88)
        Me.TabPage32.Controls.Add(Me.ComboSentItemsActionsAfterIntegration)
        Me.TabPage32.Controls.Add(Me.txtInboxDestinationFolderName)
        Me.TabPage32.Controls.Add(Me.lblInboxDestination)
        Me.TabPage32.Controls.Add(Me.Label85)
        Me.TabPage32.Controls.Add(Me.ComboInboxActionsAfterIntegration)
        Me.TabPage32.Controls.Add(Me.PicSelectSentItemsDestination)
        Me.TabPage32.Controls.Add(Me.PicSelectInboxDestination)
        Me.TabPage32.Location = New System.Drawing.Point(10, 49)
        Me.TabPage32.Name = "TabPage32"
        Me.TabPage32.Size = New System.Drawing.Size(2120, 879)
        Me.TabPage32.TabIndex = 3
        Me.TabPage32.Text = "Post-Integrated Emails Actions"
        Me.TabPage32.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtExcludeUserPrivacyCategory)
        Me.GroupBox1.Controls.Add(Me.chkExcludedCategoriesEnabled)
        Me.GroupBox1.Controls.Add(Me.txtExcludeUserExclusionCategory)
        Me.GroupBox1.Controls.Add(Me.Label107)
        Me.GroupBox1.Controls.Add(Me.txtExcludeUserKeywordCategory)
        Me.GroupBox1.Controls.Add(Me.Label109)
        Me.GroupBox1.Controls.Add(Me.txtExcludeGeneralExclusion)
        Me.GroupBox1.Controls.Add(Me.Label110)
        Me.GroupBox1.Controls.Add(Me.chkUnmatchedEmailTagCategory)
        Me.GroupBox1.Controls.Add(Me.txtUnmatchedEmailCategory)
        Me.GroupBox1.Controls.Add(Me.Label111)
        Me.GroupBox1.Controls.Add(Me.Label100)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 442)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(878, 433)
        Me.GroupBox1.TabIndex = 262
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Unmatched/Excluded Email Categories Tagging "
        '
        'txtExcludeUserPrivacyCategory
        '
        Me.txtExcludeUserPrivacyCategory.Location = New System.Drawing.Point(533, 194)
        Me.txtExcludeUserPrivacyCategory.Name = "txtExcludeUserPrivacyCategory"
        Me.txtExcludeUserPrivacyCategory.Size = New System.Drawing.Size(315, 38)
        Me.txtExcludeUserPrivacyCategory.TabIndex = 268
        '
        'chkExcludedCategoriesEnabled
        '
        Me.chkExcludedCategoriesEnabled.AutoSize = True
        Me.chkExcludedCategoriesEnabled.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExcludedCategoriesEnabled.Location = New System.Drawing.Point(16, 158)
        Me.chkExcludedCategoriesEnabled.Name = "chkExcludedCategoriesEnabled"
        Me.chkExcludedCategoriesEnabled.Size = New System.Drawing.Size(477, 37)
        Me.chkExcludedCategoriesEnabled.TabIndex = 259
        Me.chkExcludedCategoriesEnabled.Text = "Set Excluded  Email Categories"
        Me.chkExcludedCategoriesEnabled.UseVisualStyleBackColor = True
        '
        'txtExcludeUserExclusionCategory
        '
        Me.txtExcludeUserExclusionCategory.Location = New System.Drawing.Point(533, 318)
        Me.txtExcludeUserExclusionCategory.Name = "txtExcludeUserExclusionCategory"
        Me.txtExcludeUserExclusionCategory.Size = New System.Drawing.Size(315, 38)
        Me.txtExcludeUserExclusionCategory.TabIndex = 260
        '
        'Label107
        '
        Me.Label107.AutoSize = True
        Me.Label107.Location = New System.Drawing.Point(73, 323)
        Me.Label107.Name = "Label107"
        Me.Label107.Size = New System.Drawing.Size(430, 32)
        Me.Label107.TabIndex = 261
        Me.Label107.Text = "User Exclusion/Inclusion Category"
        '
        'txtExcludeUserKeywordCategory
        '
        Me.txtExcludeUserKeywordCategory.Location = New System.Drawing.Point(533, 256)
        Me.txtExcludeUserKeywordCategory.Name = "txtExcludeUserKeywordCategory"
        Me.txtExcludeUserKeywordCategory.Size = New System.Drawing.Size(315, 38)
        Me.txtExcludeUserKeywordCategory.TabIndex = 264
        '
        'Label109
        '
        Me.Label109.AutoSize = True
        Me.Label109.Location = New System.Drawing.Point(73, 261)
        Me.Label109.Name = "Label109"
        Me.Label109.Size = New System.Drawing.Size(304, 32)
        Me.Label109.TabIndex = 265
        Me.Label109.Text = "User Keyword Category"
        '
        'txtExcludeGeneralExclusion
        '
        Me.txtExcludeGeneralExclusion.Location = New System.Drawing.Point(533, 380)
        Me.txtExcludeGeneralExclusion.Name = "txtExcludeGeneralExclusion"
        Me.txtExcludeGeneralExclusion.Size = New System.Drawing.Size(315, 38)
        Me.txtExcludeGeneralExclusion.TabIndex = 266
        '
        'Label110
        '
        Me.Label110.AutoSize = True
        Me.Label110.Location = New System.Drawing.Point(73, 385)
        Me.Label110.Name = "Label110"
        Me.Label110.Size = New System.Drawing.Size(353, 32)
        Me.Label110.TabIndex = 267
        Me.Label110.Text = "General Exclusion Category"
        '
        'chkUnmatchedEmailTagCategory
        '
        Me.chkUnmatchedEmailTagCategory.AutoSize = True
        Me.chkUnmatchedEmailTagCategory.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUnmatchedEmailTagCategory.Location = New System.Drawing.Point(16, 44)
        Me.chkUnmatchedEmailTagCategory.Name = "chkUnmatchedEmailTagCategory"
        Me.chkUnmatchedEmailTagCategory.Size = New System.Drawing.Size(497, 37)
        Me.chkUnmatchedEmailTagCategory.TabIndex = 259
        Me.chkUnmatchedEmailTagCategory.Text = "Set Unmatched Email Categories"
        Me.chkUnmatchedEmailTagCategory.UseVisualStyleBackColor = True
        '
        'txtUnmatchedEmailCategory
        '
        Me.txtUnmatchedEmailCategory.Location = New System.Drawing.Point(533, 88)
        Me.txtUnmatchedEmailCategory.Name = "txtUnmatchedEmailCategory"
        Me.txtUnmatchedEmailCategory.Size = New System.Drawing.Size(315, 38)
        Me.txtUnmatchedEmailCategory.TabIndex = 260
        '
        'Label111
        '
        Me.Label111.AutoSize = True
        Me.Label111.Location = New System.Drawing.Point(73, 199)
        Me.Label111.Name = "Label111"
        Me.Label111.Size = New System.Drawing.Size(287, 32)
        Me.Label111.TabIndex = 269
        Me.Label111.Text = "User Privacy Category"
        '
        'Label100
        '
        Me.Label100.AutoSize = True
        Me.Label100.Location = New System.Drawing.Point(73, 96)
        Me.Label100.Name = "Label100"
        Me.Label100.Size = New System.Drawing.Size(272, 32)
        Me.Label100.TabIndex = 261
        Me.Label100.Text = "Unmatched Category"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkIntegratedEmailsTagEnabled)
        Me.GroupBox3.Controls.Add(Me.txtIntegratedEmailsTag)
        Me.GroupBox3.Controls.Add(Me.Label113)
        Me.GroupBox3.Controls.Add(Me.ComboTabBeforeOrAfter)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 204)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(873, 230)
        Me.GroupBox3.TabIndex = 261
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Subject Line Tagging"
        '
        'chkIntegratedEmailsTagEnabled
        '
        Me.chkIntegratedEmailsTagEnabled.AutoSize = True
        Me.chkIntegratedEmailsTagEnabled.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntegratedEmailsTagEnabled.Location = New System.Drawing.Point(8, 44)
        Me.chkIntegratedEmailsTagEnabled.Name = "chkIntegratedEmailsTagEnabled"
        Me.chkIntegratedEmailsTagEnabled.Size = New System.Drawing.Size(502, 37)
        Me.chkIntegratedEmailsTagEnabled.TabIndex = 3
        Me.chkIntegratedEmailsTagEnabled.Text = "Tag Matched Emails Subject Line"
        Me.chkIntegratedEmailsTagEnabled.UseVisualStyleBackColor = True
        '
        'txtIntegratedEmailsTag
        '
        Me.txtIntegratedEmailsTag.Location = New System.Drawing.Point(70, 178)
        Me.txtIntegratedEmailsTag.Name = "txtIntegratedEmailsTag"
        Me.txtIntegratedEmailsTag.Size = New System.Drawing.Size(388, 38)
        Me.txtIntegratedEmailsTag.TabIndex = 4
        '
        'Label113
        '
        Me.Label113.AutoSize = True
        Me.Label113.Location = New System.Drawing.Point(65, 137)
        Me.Label113.Name = "Label113"
        Me.Label113.Size = New System.Drawing.Size(133, 32)
        Me.Label113.TabIndex = 5
        Me.Label113.Text = "Email Tag"
        '
        'ComboTabBeforeOrAfter
        '
        Me.ComboTabBeforeOrAfter.FormattingEnabled = True
        Me.ComboTabBeforeOrAfter.Items.AddRange(New Object() {"At Beginning of Subject", "At End of Subject"})
        Me.ComboTabBeforeOrAfter.Location = New System.Drawing.Point(70, 85)
        Me.ComboTabBeforeOrAfter.Name = "ComboTabBeforeOrAfter"
        Me.ComboTabBeforeOrAfter.Size = New System.Drawing.Size(385, 40)
        Me.ComboTabBeforeOrAfter.TabIndex = 255
        Me.ComboTabBeforeOrAfter.Text = "At Beginning of Subject"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label139)
        Me.GroupBox2.Controls.Add(Me.txtCategoriesAddBySubjectLine)
        Me.GroupBox2.Controls.Add(Me.chkCategoriesAddBySubjectLine)
        Me.GroupBox2.Controls.Add(Me.Label92)
        Me.GroupBox2.Controls.Add(Me.txtEmailCategory)
        Me.GroupBox2.Controls.Add(Me.chkSetEmailCategoryField)
        Me.GroupBox2.Location = New System.Drawing.Point(897, 204)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(1089, 610)
        Me.GroupBox2.TabIndex = 260
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Matched Email Categories Tagging"
        '
        'Label139
        '
        Me.Label139.AutoSize = True
        Me.Label139.Location = New System.Drawing.Point(161, 186)
        Me.Label139.Name = "Label139"
        Me.Label139.Size = New System.Drawing.Size(304, 32)
        Me.Label139.TabIndex = 275
        Me.Label139.Text = "Subject String Category"
        '
        'txtCategoriesAddBySubjectLine
        '
        Me.txtCategoriesAddBySubjectLine.Location = New System.Drawing.Point(611, 178)
        Me.txtCategoriesAddBySubjectLine.Name = "txtCategoriesAddBySubjectLine"
        Me.txtCategoriesAddBySubjectLine.Size = New System.Drawing.Size(413, 38)
        Me.txtCategoriesAddBySubjectLine.TabIndex = 274
        '
        'chkCategoriesAddBySubjectLine
        '
        Me.chkCategoriesAddBySubjectLine.AutoSize = True
        Me.chkCategoriesAddBySubjectLine.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCategoriesAddBySubjectLine.Location = New System.Drawing.Point(94, 142)
        Me.chkCategoriesAddBySubjectLine.Name = "chkCategoriesAddBySubjectLine"
        Me.chkCategoriesAddBySubjectLine.Size = New System.Drawing.Size(503, 37)
        Me.chkCategoriesAddBySubjectLine.TabIndex = 273
        Me.chkCategoriesAddBySubjectLine.Text = "Add Subject Line Match Category"
        Me.chkCategoriesAddBySubjectLine.UseVisualStyleBackColor = True
        '
        'Label92
        '
        Me.Label92.AutoSize = True
        Me.Label92.Location = New System.Drawing.Point(96, 85)
        Me.Label92.Name = "Label92"
        Me.Label92.Size = New System.Drawing.Size(239, 32)
        Me.Label92.TabIndex = 258
        Me.Label92.Text = "Matched Category"
        '
        'txtEmailCategory
        '
        Me.txtEmailCategory.Location = New System.Drawing.Point(546, 80)
        Me.txtEmailCategory.Name = "txtEmailCategory"
        Me.txtEmailCategory.Size = New System.Drawing.Size(478, 38)
        Me.txtEmailCategory.TabIndex = 257
        '
        'chkSetEmailCategoryField
        '
        Me.chkSetEmailCategoryField.AutoSize = True
        Me.chkSetEmailCategoryField.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSetEmailCategoryField.Location = New System.Drawing.Point(29, 44)
        Me.chkSetEmailCategoryField.Name = "chkSetEmailCategoryField"
        Me.chkSetEmailCategoryField.Size = New System.Drawing.Size(436, 37)
        Me.chkSetEmailCategoryField.TabIndex = 256
        Me.chkSetEmailCategoryField.Text = "Set Matched Email Category"
        Me.chkSetEmailCategoryField.UseVisualStyleBackColor = True
        '
        'Label95
        '
        Me.Label95.AutoSize = True
        Me.Label95.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label95.Location = New System.Drawing.Point(8, 26)
        Me.Label95.Name = "Label95"
        Me.Label95.Size = New System.Drawing.Size(685, 33)
        Me.Label95.TabIndex = 253
        Me.Label95.Text = "Email actions Once the Email has been integrated"
        '
        'txtSentItemsDestinationFolderName
        '
        Me.txtSentItemsDestinationFolderName.AcceptsReturn = True
        Me.txtSentItemsDestinationFolderName.BackColor = System.Drawing.SystemColors.Window
        Me.txtSentItemsDestinationFolderName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSentItemsDestinationFolderName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSentItemsDestinationFolderName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSentItemsDestinationFolderName.Location = New System.Drawing.Point(1334, 142)
        Me.txtSentItemsDestinationFolderName.MaxLength = 0
        Me.txtSentItemsDestinationFolderName.Name = "txtSentItemsDestinationFolderName"
        Me.txtSentItemsDestinationFolderName.ReadOnly = True
        Me.txtSentItemsDestinationFolderName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSentItemsDestinationFolderName.Size = New System.Drawing.Size(457, 38)
        Me.txtSentItemsDestinationFolderName.TabIndex = 250
        '
        'lblSentItemsDestination
        '
        Me.lblSentItemsDestination.BackColor = System.Drawing.Color.Transparent
        Me.lblSentItemsDestination.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSentItemsDestination.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSentItemsDestination.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSentItemsDestination.Location = New System.Drawing.Point(1027, 147)
        Me.lblSentItemsDestination.Name = "lblSentItemsDestination"
        Me.lblSentItemsDestination.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSentItemsDestination.Size = New System.Drawing.Size(302, 39)
        Me.lblSentItemsDestination.TabIndex = 251
        Me.lblSentItemsDestination.Text = "Sent Items Destination Folder"
        '
        'Label88
        '
        Me.Label88.BackColor = System.Drawing.Color.Transparent
        Me.Label88.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label88.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label88.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label88.Location = New System.Drawing.Point(49, 142)
        Me.Label88.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.Label88.Name = "Label88"
        Me.Label88.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label88.Size = New System.Drawing.Size(175, 39)
        Me.Label88.TabIndex = 249
        Me.Label88.Text = "Sent Items"
        '
        'ComboSentItemsActionsAfterIntegration
        '
        Me.ComboSentItemsActionsAfterIntegration.FormattingEnabled = True
        Me.ComboSentItemsActionsAfterIntegration.Items.AddRange(New Object() {"Leave Email in Sent Items", "Delete Email from Sent Items", "Move Email from Sent Items to Another Outlook Folder"})
        Me.ComboSentItemsActionsAfterIntegration.Location = New System.Drawing.Point(239, 134)
        Me.ComboSentItemsActionsAfterIntegration.Name = "ComboSentItemsActionsAfterIntegration"
        Me.ComboSentItemsActionsAfterIntegration.Size = New System.Drawing.Size(775, 40)
        Me.ComboSentItemsActionsAfterIntegration.TabIndex = 248
        '
        'txtInboxDestinationFolderName
        '
        Me.txtInboxDestinationFolderName.AcceptsReturn = True
        Me.txtInboxDestinationFolderName.BackColor = System.Drawing.SystemColors.Window
        Me.txtInboxDestinationFolderName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtInboxDestinationFolderName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInboxDestinationFolderName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInboxDestinationFolderName.Location = New System.Drawing.Point(1334, 67)
        Me.txtInboxDestinationFolderName.MaxLength = 0
        Me.txtInboxDestinationFolderName.Name = "txtInboxDestinationFolderName"
        Me.txtInboxDestinationFolderName.ReadOnly = True
        Me.txtInboxDestinationFolderName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtInboxDestinationFolderName.Size = New System.Drawing.Size(457, 38)
        Me.txtInboxDestinationFolderName.TabIndex = 245
        '
        'lblInboxDestination
        '
        Me.lblInboxDestination.BackColor = System.Drawing.Color.Transparent
        Me.lblInboxDestination.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInboxDestination.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInboxDestination.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInboxDestination.Location = New System.Drawing.Point(1030, 75)
        Me.lblInboxDestination.Name = "lblInboxDestination"
        Me.lblInboxDestination.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInboxDestination.Size = New System.Drawing.Size(247, 44)
        Me.lblInboxDestination.TabIndex = 246
        Me.lblInboxDestination.Text = "Inbox Destination"
        '
        'Label85
        '
        Me.Label85.BackColor = System.Drawing.Color.Transparent
        Me.Label85.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label85.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label85.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label85.Location = New System.Drawing.Point(49, 75)
        Me.Label85.Name = "Label85"
        Me.Label85.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label85.Size = New System.Drawing.Size(123, 31)
        Me.Label85.TabIndex = 244
        Me.Label85.Text = "Inbox"
        '
        'ComboInboxActionsAfterIntegration
        '
        Me.ComboInboxActionsAfterIntegration.FormattingEnabled = True
        Me.ComboInboxActionsAfterIntegration.Items.AddRange(New Object() {"Leave Email in Inbox", "Delete Email from Inbox", "Move Email from Inbox to Another Outlook Folder"})
        Me.ComboInboxActionsAfterIntegration.Location = New System.Drawing.Point(239, 67)
        Me.ComboInboxActionsAfterIntegration.Name = "ComboInboxActionsAfterIntegration"
        Me.ComboInboxActionsAfterIntegration.Size = New System.Drawing.Size(775, 40)
        Me.ComboInboxActionsAfterIntegration.TabIndex = 243
        '
        'PicSelectSentItemsDestination
        '
        Me.PicSelectSentItemsDestination.Image = CType(resources.GetObject("PicSelectSentItemsDestination.Image"), System.Drawing.Image)
        Me.PicSelectSentItemsDestination.Location = New System.Drawing.Point(1807, 142)
        Me.PicSelectSentItemsDestination.Name = "PicSelectSentItemsDestination"
        Me.PicSelectSentItemsDestination.Size = New System.Drawing.Size(52, 31)
        Me.PicSelectSentItemsDestination.TabIndex = 252
        Me.PicSelectSentItemsDestination.TabStop = False
        '
        'PicSelectInboxDestination
        '
        Me.PicSelectInboxDestination.Image = CType(resources.GetObject("PicSelectInboxDestination.Image"), System.Drawing.Image)
        Me.PicSelectInboxDestination.Location = New System.Drawing.Point(1807, 67)
        Me.PicSelectInboxDestination.Name = "PicSelectInboxDestination"
        Me.PicSelectInboxDestination.Size = New System.Drawing.Size(52, 34)
        Me.PicSelectInboxDestination.TabIndex = 247
        Me.PicSelectInboxDestination.TabStop = False
        '
        'TabPage44
        '
        Me.TabPage44.Controls.Add(Me.TabControl9)
        Me.TabPage44.Location = New System.Drawing.Point(10, 49)
        Me.TabPage44.Name = "TabPage44"
        Me.TabPage44.Size = New System.Drawing.Size(2120, 879)
        Me.TabPage44.TabIndex = 9
        Me.TabPage44.Text = "Post Email Parse Actions"
        Me.TabPage44.UseVisualStyleBackColor = True
        '
        'TabControl9
        '
        Me.TabControl9.Controls.Add(Me.TabPage45)
        Me.TabControl9.Controls.Add(Me.TabPage46)
        Me.TabControl9.Controls.Add(Me.TabPage51)
        Me.TabControl9.Location = New System.Drawing.Point(18, 8)
        Me.TabControl9.Name = "TabControl9"
        Me.TabControl9.SelectedIndex = 0
        Me.TabControl9.Size = New System.Drawing.Size(2166, 904)
        Me.TabControl9.TabIndex = 0
        '
        'TabPage45
        '
        Me.TabPage45.Controls.Add(Me.TabControl10)
        Me.TabPage45.Location = New System.Drawing.Point(10, 49)
        Me.TabPage45.Name = "TabPage45"
        Me.TabPage45.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage45.Size = New System.Drawing.Size(2146, 845)
        Me.TabPage45.TabIndex = 0
        Me.TabPage45.Text = "New Contact"
        Me.TabPage45.UseVisualStyleBackColor = True
        '
        'TabControl10
        '
        Me.TabControl10.Controls.Add(Me.TabPage47)
        Me.TabControl10.Controls.Add(Me.TabPage48)
        Me.TabControl10.Controls.Add(Me.TabPage49)
        Me.TabControl10.Location = New System.Drawing.Point(8, 8)
        Me.TabControl10.Name = "TabControl10"
        Me.TabControl10.SelectedIndex = 0
        Me.TabControl10.Size = New System.Drawing.Size(2072, 842)
        Me.TabControl10.TabIndex = 324
        '
        'TabPage47
        '
        Me.TabPage47.Controls.Add(Me.grpParseScheduleActivityStaticNewContact)
        Me.TabPage47.Controls.Add(Me.chkFormScheduleAnActivity)
        Me.TabPage47.Location = New System.Drawing.Point(10, 49)
        Me.TabPage47.Name = "TabPage47"
        Me.TabPage47.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage47.Size = New System.Drawing.Size(2052, 783)
        Me.TabPage47.TabIndex = 0
        Me.TabPage47.Text = "Activity"
        Me.TabPage47.UseVisualStyleBackColor = True
        '
        'grpParseScheduleActivityStaticNewContact
        '
        Me.grpParseScheduleActivityStaticNewContact.Controls.Add(Me.lblFormActivityNewOffset)
        Me.grpParseScheduleActivityStaticNewContact.Controls.Add(Me.Label168)
        Me.grpParseScheduleActivityStaticNewContact.Controls.Add(Me.ComboFormParseActivityStartDateNewOptions)
        Me.grpParseScheduleActivityStaticNewContact.Controls.Add(Me.txtParseActivityNewEndDateHoursAdd)
        Me.grpParseScheduleActivityStaticNewContact.Controls.Add(Me.Label169)
        Me.grpParseScheduleActivityStaticNewContact.Controls.Add(Me.txtParseActivityNewOffset)
        Me.grpParseScheduleActivityStaticNewContact.Controls.Add(Me.Label170)
        Me.grpParseScheduleActivityStaticNewContact.Controls.Add(Me.ComboParsePriority_NewContact)
        Me.grpParseScheduleActivityStaticNewContact.Controls.Add(Me.Label160)
        Me.grpParseScheduleActivityStaticNewContact.Controls.Add(Me.Label161)
        Me.grpParseScheduleActivityStaticNewContact.Controls.Add(Me.chkParseActivityNew_Alarm)
        Me.grpParseScheduleActivityStaticNewContact.Controls.Add(Me.ComboformNewContactActivity)
        Me.grpParseScheduleActivityStaticNewContact.Controls.Add(Me.lblfrmActivityType)
        Me.grpParseScheduleActivityStaticNewContact.Controls.Add(Me.txtformNewContactActivityRegarding)
        Me.grpParseScheduleActivityStaticNewContact.Controls.Add(Me.Label103)
        Me.grpParseScheduleActivityStaticNewContact.Controls.Add(Me.txtParseDetails_NewContact)
        Me.grpParseScheduleActivityStaticNewContact.Controls.Add(Me.Label163)
        Me.grpParseScheduleActivityStaticNewContact.Enabled = False
        Me.grpParseScheduleActivityStaticNewContact.Location = New System.Drawing.Point(18, 75)
        Me.grpParseScheduleActivityStaticNewContact.Name = "grpParseScheduleActivityStaticNewContact"
        Me.grpParseScheduleActivityStaticNewContact.Size = New System.Drawing.Size(2026, 687)
        Me.grpParseScheduleActivityStaticNewContact.TabIndex = 416
        Me.grpParseScheduleActivityStaticNewContact.TabStop = False
        Me.grpParseScheduleActivityStaticNewContact.Text = "New Contact Activity Schedule Settings"
        '
        'lblFormActivityNewOffset
        '
        Me.lblFormActivityNewOffset.AutoSize = True
        Me.lblFormActivityNewOffset.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFormActivityNewOffset.Location = New System.Drawing.Point(1222, 119)
        Me.lblFormActivityNewOffset.Name = "lblFormActivityNewOffset"
        Me.lblFormActivityNewOffset.Size = New System.Drawing.Size(87, 32)
        Me.lblFormActivityNewOffset.TabIndex = 501
        Me.lblFormActivityNewOffset.Text = "Offset"
        '
        'Label168
        '
        Me.Label168.AutoSize = True
        Me.Label168.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label168.Location = New System.Drawing.Point(250, 178)
        Me.Label168.Name = "Label168"
        Me.Label168.Size = New System.Drawing.Size(341, 32)
        Me.Label168.TabIndex = 500
        Me.Label168.Text = "Hours Added to Start Date"
        '
        'ComboFormParseActivityStartDateNewOptions
        '
        Me.ComboFormParseActivityStartDateNewOptions.FormattingEnabled = True
        Me.ComboFormParseActivityStartDateNewOptions.Items.AddRange(New Object() {"Email Sent On Date", "Email Processing Date", "Email Sent On Date + Offset (hours)", "Email Processing Date + Offset (hours)", "Label in Submission Form Email"})
        Me.ComboFormParseActivityStartDateNewOptions.Location = New System.Drawing.Point(250, 111)
        Me.ComboFormParseActivityStartDateNewOptions.Name = "ComboFormParseActivityStartDateNewOptions"
        Me.ComboFormParseActivityStartDateNewOptions.Size = New System.Drawing.Size(930, 40)
        Me.ComboFormParseActivityStartDateNewOptions.TabIndex = 499
        '
        'txtParseActivityNewEndDateHoursAdd
        '
        Me.txtParseActivityNewEndDateHoursAdd.Location = New System.Drawing.Point(686, 173)
        Me.txtParseActivityNewEndDateHoursAdd.Name = "txtParseActivityNewEndDateHoursAdd"
        Me.txtParseActivityNewEndDateHoursAdd.Size = New System.Drawing.Size(136, 38)
        Me.txtParseActivityNewEndDateHoursAdd.TabIndex = 498
        '
        'Label169
        '
        Me.Label169.AutoSize = True
        Me.Label169.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label169.Location = New System.Drawing.Point(34, 178)
        Me.Label169.Name = "Label169"
        Me.Label169.Size = New System.Drawing.Size(132, 32)
        Me.Label169.TabIndex = 497
        Me.Label169.Text = "End Date"
        '
        'txtParseActivityNewOffset
        '
        Me.txtParseActivityNewOffset.Location = New System.Drawing.Point(1336, 111)
        Me.txtParseActivityNewOffset.Name = "txtParseActivityNewOffset"
        Me.txtParseActivityNewOffset.Size = New System.Drawing.Size(331, 38)
        Me.txtParseActivityNewOffset.TabIndex = 496
        '
        'Label170
        '
        Me.Label170.AutoSize = True
        Me.Label170.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label170.Location = New System.Drawing.Point(34, 111)
        Me.Label170.Name = "Label170"
        Me.Label170.Size = New System.Drawing.Size(140, 32)
        Me.Label170.TabIndex = 495
        Me.Label170.Text = "Start Date"
        '
        'ComboParsePriority_NewContact
        '
        Me.ComboParsePriority_NewContact.FormattingEnabled = True
        Me.ComboParsePriority_NewContact.Items.AddRange(New Object() {"High", "Medium-High", "Medium", "Medium-Low", "Low"})
        Me.ComboParsePriority_NewContact.Location = New System.Drawing.Point(250, 545)
        Me.ComboParsePriority_NewContact.Name = "ComboParsePriority_NewContact"
        Me.ComboParsePriority_NewContact.Size = New System.Drawing.Size(397, 40)
        Me.ComboParsePriority_NewContact.TabIndex = 327
        '
        'Label160
        '
        Me.Label160.AutoSize = True
        Me.Label160.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label160.Location = New System.Drawing.Point(34, 566)
        Me.Label160.Name = "Label160"
        Me.Label160.Size = New System.Drawing.Size(100, 32)
        Me.Label160.TabIndex = 328
        Me.Label160.Text = "Priority"
        '
        'Label161
        '
        Me.Label161.AutoSize = True
        Me.Label161.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label161.Location = New System.Drawing.Point(34, 633)
        Me.Label161.Name = "Label161"
        Me.Label161.Size = New System.Drawing.Size(152, 32)
        Me.Label161.TabIndex = 330
        Me.Label161.Text = "Ring Alarm"
        '
        'chkParseActivityNew_Alarm
        '
        Me.chkParseActivityNew_Alarm.AutoSize = True
        Me.chkParseActivityNew_Alarm.Location = New System.Drawing.Point(250, 625)
        Me.chkParseActivityNew_Alarm.Name = "chkParseActivityNew_Alarm"
        Me.chkParseActivityNew_Alarm.Size = New System.Drawing.Size(214, 36)
        Me.chkParseActivityNew_Alarm.TabIndex = 331
        Me.chkParseActivityNew_Alarm.Text = "Enable Alarm"
        Me.chkParseActivityNew_Alarm.UseVisualStyleBackColor = True
        '
        'ComboformNewContactActivity
        '
        Me.ComboformNewContactActivity.FormattingEnabled = True
        Me.ComboformNewContactActivity.Items.AddRange(New Object() {"<None>", "Schedule an Activity", "Create an Opportunity"})
        Me.ComboformNewContactActivity.Location = New System.Drawing.Point(250, 44)
        Me.ComboformNewContactActivity.Name = "ComboformNewContactActivity"
        Me.ComboformNewContactActivity.Size = New System.Drawing.Size(1417, 40)
        Me.ComboformNewContactActivity.TabIndex = 316
        '
        'lblfrmActivityType
        '
        Me.lblfrmActivityType.AutoSize = True
        Me.lblfrmActivityType.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblfrmActivityType.Location = New System.Drawing.Point(34, 52)
        Me.lblfrmActivityType.Name = "lblfrmActivityType"
        Me.lblfrmActivityType.Size = New System.Drawing.Size(167, 32)
        Me.lblfrmActivityType.TabIndex = 317
        Me.lblfrmActivityType.Text = "Activity Type"
        '
        'txtformNewContactActivityRegarding
        '
        Me.txtformNewContactActivityRegarding.Location = New System.Drawing.Point(250, 235)
        Me.txtformNewContactActivityRegarding.Name = "txtformNewContactActivityRegarding"
        Me.txtformNewContactActivityRegarding.Size = New System.Drawing.Size(1417, 38)
        Me.txtformNewContactActivityRegarding.TabIndex = 318
        '
        'Label103
        '
        Me.Label103.AutoSize = True
        Me.Label103.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label103.Location = New System.Drawing.Point(34, 235)
        Me.Label103.Name = "Label103"
        Me.Label103.Size = New System.Drawing.Size(144, 32)
        Me.Label103.TabIndex = 292
        Me.Label103.Text = "Regarding"
        '
        'txtParseDetails_NewContact
        '
        Me.txtParseDetails_NewContact.Location = New System.Drawing.Point(250, 297)
        Me.txtParseDetails_NewContact.Multiline = True
        Me.txtParseDetails_NewContact.Name = "txtParseDetails_NewContact"
        Me.txtParseDetails_NewContact.Size = New System.Drawing.Size(1417, 212)
        Me.txtParseDetails_NewContact.TabIndex = 337
        '
        'Label163
        '
        Me.Label163.AutoSize = True
        Me.Label163.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label163.Location = New System.Drawing.Point(34, 297)
        Me.Label163.Name = "Label163"
        Me.Label163.Size = New System.Drawing.Size(99, 32)
        Me.Label163.TabIndex = 336
        Me.Label163.Text = "Details"
        '
        'chkFormScheduleAnActivity
        '
        Me.chkFormScheduleAnActivity.AutoSize = True
        Me.chkFormScheduleAnActivity.Checked = True
        Me.chkFormScheduleAnActivity.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFormScheduleAnActivity.Location = New System.Drawing.Point(18, 18)
        Me.chkFormScheduleAnActivity.Name = "chkFormScheduleAnActivity"
        Me.chkFormScheduleAnActivity.Size = New System.Drawing.Size(298, 36)
        Me.chkFormScheduleAnActivity.TabIndex = 315
        Me.chkFormScheduleAnActivity.Text = "Schedule an Activity"
        Me.chkFormScheduleAnActivity.UseVisualStyleBackColor = True
        '
        'TabPage48
        '
        Me.TabPage48.Controls.Add(Me.grpParseOpportunityNewContact)
        Me.TabPage48.Controls.Add(Me.chkformscheduleopportunity)
        Me.TabPage48.Location = New System.Drawing.Point(10, 49)
        Me.TabPage48.Name = "TabPage48"
    End Sub

End Class
