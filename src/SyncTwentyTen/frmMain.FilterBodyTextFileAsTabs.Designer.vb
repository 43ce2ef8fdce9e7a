Partial Class frmMain
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.btnTestExchangeLogin.Name = "btnTestExchangeLogin"
        Me.btnTestExchangeLogin.Size = New System.Drawing.Size(187, 46)
        Me.btnTestExchangeLogin.TabIndex = 267
        Me.btnTestExchangeLogin.Text = "Test Login"
        '
        'lblOutlookClientOrExchangeInfo
        '
        Me.lblOutlookClientOrExchangeInfo.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOutlookClientOrExchangeInfo.Location = New System.Drawing.Point(1022, 49)
        Me.lblOutlookClientOrExchangeInfo.Name = "lblOutlookClientOrExchangeInfo"
        Me.lblOutlookClientOrExchangeInfo.Size = New System.Drawing.Size(806, 41)
        Me.lblOutlookClientOrExchangeInfo.TabIndex = 246
        Me.lblOutlookClientOrExchangeInfo.Text = "Outlook Client"
        '
        'ComboOutlookOrExchange
        '
        Me.ComboOutlookOrExchange.FormattingEnabled = True
        Me.ComboOutlookOrExchange.Items.AddRange(New Object() {"Outlook", "Office 365", "Exchange - Native (Mapi)", "Hosted Exchange - Mapi/CDO Transport"})
        Me.ComboOutlookOrExchange.Location = New System.Drawing.Point(16, 39)
        Me.ComboOutlookOrExchange.Name = "ComboOutlookOrExchange"
        Me.ComboOutlookOrExchange.Size = New System.Drawing.Size(990, 40)
        Me.ComboOutlookOrExchange.TabIndex = 271
        '
        'lblACTLoginDetails
        '
        Me.lblACTLoginDetails.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblACTLoginDetails.Location = New System.Drawing.Point(3, 204)
        Me.lblACTLoginDetails.Name = "lblACTLoginDetails"
        Me.lblACTLoginDetails.Size = New System.Drawing.Size(561, 39)
        Me.lblACTLoginDetails.TabIndex = 201
        Me.lblACTLoginDetails.Text = "Act! Login Details"
        '
        'txtACTUserPassword
        '
        Me.txtACTUserPassword.Location = New System.Drawing.Point(822, 240)
        Me.txtACTUserPassword.Name = "txtACTUserPassword"
        Me.txtACTUserPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtACTUserPassword.Size = New System.Drawing.Size(332, 38)
        Me.txtACTUserPassword.TabIndex = 206
        Me.txtACTUserPassword.Text = "Enter Password"
        '
        'lblACTPassword
        '
        Me.lblACTPassword.Location = New System.Drawing.Point(658, 251)
        Me.lblACTPassword.Name = "lblACTPassword"
        Me.lblACTPassword.Size = New System.Drawing.Size(156, 38)
        Me.lblACTPassword.TabIndex = 203
        Me.lblACTPassword.Text = "Password"
        '
        'TestLogin
        '
        Me.TestLogin.ContextMenuStrip = Me.TestRightClickMenu
        Me.TestLogin.Location = New System.Drawing.Point(1186, 240)
        Me.TestLogin.Name = "TestLogin"
        Me.TestLogin.Size = New System.Drawing.Size(166, 49)
        Me.TestLogin.TabIndex = 204
        Me.TestLogin.Text = "Test Login"
        Me.ToolTip1.SetToolTip(Me.TestLogin, "Right click to make the same as admin login")
        '
        'txtUsernameLogin
        '
        Me.txtUsernameLogin.Location = New System.Drawing.Point(179, 243)
        Me.txtUsernameLogin.Name = "txtUsernameLogin"
        Me.txtUsernameLogin.Size = New System.Drawing.Size(450, 38)
        Me.txtUsernameLogin.TabIndex = 205
        '
        'LblUsername
        '
        Me.LblUsername.Location = New System.Drawing.Point(18, 256)
        Me.LblUsername.Name = "LblUsername"
        Me.LblUsername.Size = New System.Drawing.Size(156, 36)
        Me.LblUsername.TabIndex = 206
        Me.LblUsername.Text = "Username"
        '
        'Button18
        '
        Me.Button18.Location = New System.Drawing.Point(1791, 90)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(97, 62)
        Me.Button18.TabIndex = 253
        Me.Button18.Text = "Get Default Folders"
        Me.Button18.UseVisualStyleBackColor = True
        Me.Button18.Visible = False
        '
        'txtOutlookOwnerName
        '
        Me.txtOutlookOwnerName.Location = New System.Drawing.Point(1552, 90)
        Me.txtOutlookOwnerName.Name = "txtOutlookOwnerName"
        Me.txtOutlookOwnerName.Size = New System.Drawing.Size(50, 38)
        Me.txtOutlookOwnerName.TabIndex = 262
        Me.txtOutlookOwnerName.Visible = False
        '
        'txtContactFolderSharedInfo
        '
        Me.txtContactFolderSharedInfo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtContactFolderSharedInfo.Location = New System.Drawing.Point(1175, 34)
        Me.txtContactFolderSharedInfo.Name = "txtContactFolderSharedInfo"
        Me.txtContactFolderSharedInfo.ReadOnly = True
        Me.txtContactFolderSharedInfo.Size = New System.Drawing.Size(190, 38)
        Me.txtContactFolderSharedInfo.TabIndex = 254
        Me.txtContactFolderSharedInfo.Text = "Shared Folder"
        Me.txtContactFolderSharedInfo.Visible = False
        '
        'txtA2OID
        '
        Me.txtA2OID.Location = New System.Drawing.Point(1674, 377)
        Me.txtA2OID.Name = "txtA2OID"
        Me.txtA2OID.ReadOnly = True
        Me.txtA2OID.Size = New System.Drawing.Size(84, 38)
        Me.txtA2OID.TabIndex = 245
        Me.txtA2OID.Visible = False
        '
        'Label49
        '
        Me.Label49.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label49.Location = New System.Drawing.Point(1989, 21)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(179, 51)
        Me.Label49.TabIndex = 244
        Me.Label49.Text = "Act! GUID:"
        Me.Label49.Visible = False
        '
        'Label48
        '
        Me.Label48.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label48.Location = New System.Drawing.Point(2124, 70)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(143, 49)
        Me.Label48.TabIndex = 243
        Me.Label48.Text = "A2O ID:"
        Me.Label48.Visible = False
        '
        'txtContactsStoreID
        '
        Me.txtContactsStoreID.Location = New System.Drawing.Point(1617, 80)
        Me.txtContactsStoreID.Name = "txtContactsStoreID"
        Me.txtContactsStoreID.Size = New System.Drawing.Size(52, 38)
        Me.txtContactsStoreID.TabIndex = 208
        Me.txtContactsStoreID.Visible = False
        '
        'txtContactsEntryID
        '
        Me.txtContactsEntryID.Location = New System.Drawing.Point(2057, 75)
        Me.txtContactsEntryID.Name = "txtContactsEntryID"
        Me.txtContactsEntryID.Size = New System.Drawing.Size(52, 38)
        Me.txtContactsEntryID.TabIndex = 207
        Me.txtContactsEntryID.Visible = False
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(159, 8)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(338, 31)
        Me.Label8.TabIndex = 198
        Me.Label8.Text = "Folder Name"
        '
        'lblContactFolder
        '
        Me.lblContactFolder.BackColor = System.Drawing.Color.Transparent
        Me.lblContactFolder.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblContactFolder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContactFolder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblContactFolder.Location = New System.Drawing.Point(13, 54)
        Me.lblContactFolder.Name = "lblContactFolder"
        Me.lblContactFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblContactFolder.Size = New System.Drawing.Size(151, 47)
        Me.lblContactFolder.TabIndex = 196
        Me.lblContactFolder.Text = "Contacts"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(1037, 52)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(42, 33)
        Me.PictureBox1.TabIndex = 197
        Me.PictureBox1.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox1, "Select Contact Folder")
        '
        'txtCurrentUserID
        '
        Me.txtCurrentUserID.Location = New System.Drawing.Point(1576, 142)
        Me.txtCurrentUserID.Name = "txtCurrentUserID"
        Me.txtCurrentUserID.ReadOnly = True
        Me.txtCurrentUserID.Size = New System.Drawing.Size(262, 38)
        Me.txtCurrentUserID.TabIndex = 185
        Me.txtCurrentUserID.Visible = False
        '
        'txtTask_Folder_StoreID
        '
        Me.txtTask_Folder_StoreID.Location = New System.Drawing.Point(1989, 75)
        Me.txtTask_Folder_StoreID.Name = "txtTask_Folder_StoreID"
        Me.txtTask_Folder_StoreID.Size = New System.Drawing.Size(52, 38)
        Me.txtTask_Folder_StoreID.TabIndex = 184
        Me.txtTask_Folder_StoreID.Visible = False
        '
        'txtTask_Folder_EntryID
        '
        Me.txtTask_Folder_EntryID.Location = New System.Drawing.Point(1921, 21)
        Me.txtTask_Folder_EntryID.Name = "txtTask_Folder_EntryID"
        Me.txtTask_Folder_EntryID.Size = New System.Drawing.Size(52, 38)
        Me.txtTask_Folder_EntryID.TabIndex = 183
        Me.txtTask_Folder_EntryID.Visible = False
        '
        'txtAppointment_StoreID
        '
        Me.txtAppointment_StoreID.Location = New System.Drawing.Point(1921, 72)
        Me.txtAppointment_StoreID.Name = "txtAppointment_StoreID"
        Me.txtAppointment_StoreID.Size = New System.Drawing.Size(52, 38)
        Me.txtAppointment_StoreID.TabIndex = 180
        Me.txtAppointment_StoreID.Visible = False
        '
        'txtAppointment_EntryID
        '
        Me.txtAppointment_EntryID.Location = New System.Drawing.Point(1674, 75)
        Me.txtAppointment_EntryID.Name = "txtAppointment_EntryID"
        Me.txtAppointment_EntryID.Size = New System.Drawing.Size(52, 38)
        Me.txtAppointment_EntryID.TabIndex = 179
        Me.txtAppointment_EntryID.Visible = False
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(1037, 137)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(52, 39)
        Me.PictureBox4.TabIndex = 178
        Me.PictureBox4.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox4, "Select Tasks Folder")
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(1037, 96)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(52, 33)
        Me.PictureBox2.TabIndex = 176
        Me.PictureBox2.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox2, "Select Calendar Folder")
        '
        'lblTodosFolder
        '
        Me.lblTodosFolder.BackColor = System.Drawing.Color.Transparent
        Me.lblTodosFolder.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTodosFolder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTodosFolder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTodosFolder.Location = New System.Drawing.Point(13, 155)
        Me.lblTodosFolder.Name = "lblTodosFolder"
        Me.lblTodosFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTodosFolder.Size = New System.Drawing.Size(117, 44)
        Me.lblTodosFolder.TabIndex = 175
        Me.lblTodosFolder.Text = "Tasks"
        '
        'lblAppointmentFolder
        '
        Me.lblAppointmentFolder.BackColor = System.Drawing.Color.Transparent
        Me.lblAppointmentFolder.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAppointmentFolder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAppointmentFolder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAppointmentFolder.Location = New System.Drawing.Point(16, 106)
        Me.lblAppointmentFolder.Name = "lblAppointmentFolder"
        Me.lblAppointmentFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAppointmentFolder.Size = New System.Drawing.Size(150, 46)
        Me.lblAppointmentFolder.TabIndex = 169
        Me.lblAppointmentFolder.Text = "Calendar"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.frameGroupConvert)
        Me.TabPage4.Controls.Add(Me.frameCalendarMashup)
        Me.TabPage4.Controls.Add(Me.frameNoContactsWillBeConverted)
        Me.TabPage4.Controls.Add(Me.frameOnlyPrivateContacts)
        Me.TabPage4.Controls.Add(Me.frameConvertAll)
        Me.TabPage4.Controls.Add(Me.frameConvertCalendar)
        Me.TabPage4.Controls.Add(Me.chkContactsToFolders)
        Me.TabPage4.Controls.Add(Me.frameActivitesNote)
        Me.TabPage4.Controls.Add(Me.chkMatchACTRecordManagerField)
        Me.TabPage4.Controls.Add(Me.chkIncludePrivate)
        Me.TabPage4.Controls.Add(Me.Label9)
        Me.TabPage4.Controls.Add(Me.ComboConversionType)
        Me.TabPage4.Location = New System.Drawing.Point(10, 49)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(2465, 1093)
        Me.TabPage4.TabIndex = 4
        Me.TabPage4.Text = "Process Filter"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'frameGroupConvert
        '
        Me.frameGroupConvert.Controls.Add(Me.TextBox28)
        Me.frameGroupConvert.Controls.Add(Me.chkGroupAddActivityRelatedContacts)
        Me.frameGroupConvert.Controls.Add(Me.chkGroupPrimaryGroupNameEnable)
        Me.frameGroupConvert.Controls.Add(Me.txtGroupID)
        Me.frameGroupConvert.Controls.Add(Me.CheckBox9)
        Me.frameGroupConvert.Controls.Add(Me.Button29)
        Me.frameGroupConvert.Controls.Add(Me.Label105)
        Me.frameGroupConvert.Controls.Add(Me.txtGroupSelected)
        Me.frameGroupConvert.Location = New System.Drawing.Point(42, 114)
        Me.frameGroupConvert.Name = "frameGroupConvert"
        Me.frameGroupConvert.Size = New System.Drawing.Size(2028, 932)
        Me.frameGroupConvert.TabIndex = 260
        Me.frameGroupConvert.TabStop = False
        Me.frameGroupConvert.Visible = False
        '
        'TextBox28
        '
        Me.TextBox28.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TextBox28.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox28.Location = New System.Drawing.Point(83, 251)
        Me.TextBox28.Multiline = True
        Me.TextBox28.Name = "TextBox28"
        Me.TextBox28.Size = New System.Drawing.Size(1599, 253)
        Me.TextBox28.TabIndex = 224
        Me.TextBox28.Text = "The First Group Sync should go to an EMPTY Outlook Folder." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Use Folder Clean to clear any data from the destination folder." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Make a backup of the Outlook folder before using Fo" &
    "lder Clean."
        Me.TextBox28.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chkGroupAddActivityRelatedContacts
        '
        Me.chkGroupAddActivityRelatedContacts.AutoSize = True
        Me.chkGroupAddActivityRelatedContacts.Location = New System.Drawing.Point(125, 127)
        Me.chkGroupAddActivityRelatedContacts.Name = "chkGroupAddActivityRelatedContacts"
        Me.chkGroupAddActivityRelatedContacts.Size = New System.Drawing.Size(870, 36)
        Me.chkGroupAddActivityRelatedContacts.TabIndex = 222
        Me.chkGroupAddActivityRelatedContacts.Text = "Sync All Activities and Add Activity Related Contacts to Sync Group"
        Me.chkGroupAddActivityRelatedContacts.UseVisualStyleBackColor = True
        '
        'chkGroupPrimaryGroupNameEnable
        '
        Me.chkGroupPrimaryGroupNameEnable.AutoSize = True
        Me.chkGroupPrimaryGroupNameEnable.Location = New System.Drawing.Point(125, 165)
        Me.chkGroupPrimaryGroupNameEnable.Name = "chkGroupPrimaryGroupNameEnable"
        Me.chkGroupPrimaryGroupNameEnable.Size = New System.Drawing.Size(738, 36)
        Me.chkGroupPrimaryGroupNameEnable.TabIndex = 221
        Me.chkGroupPrimaryGroupNameEnable.Text = "Sync Primary Group Name to Categories and Vice-Versa"
        Me.chkGroupPrimaryGroupNameEnable.UseVisualStyleBackColor = True
        Me.chkGroupPrimaryGroupNameEnable.Visible = False
        '
        'txtGroupID
        '
        Me.txtGroupID.Location = New System.Drawing.Point(1386, 59)
        Me.txtGroupID.Name = "txtGroupID"
        Me.txtGroupID.Size = New System.Drawing.Size(47, 38)
        Me.txtGroupID.TabIndex = 4
        Me.txtGroupID.Visible = False
        '
        'CheckBox9
        '
        Me.CheckBox9.Location = New System.Drawing.Point(1092, 173)
        Me.CheckBox9.Name = "CheckBox9"
        Me.CheckBox9.Size = New System.Drawing.Size(489, 36)
        Me.CheckBox9.TabIndex = 3
        Me.CheckBox9.Text = "Convert Subgroups"
        Me.CheckBox9.Visible = False
        '
        'Button29
        '
        Me.Button29.Location = New System.Drawing.Point(536, 65)
        Me.Button29.Name = "Button29"
        Me.Button29.Size = New System.Drawing.Size(249, 46)
        Me.Button29.TabIndex = 2
        Me.Button29.Text = "Select Group"
        '
        'Label105
        '
        Me.Label105.Location = New System.Drawing.Point(16, 23)
        Me.Label105.Name = "Label105"
        Me.Label105.Size = New System.Drawing.Size(400, 42)
        Me.Label105.TabIndex = 1
        Me.Label105.Text = "Contact Group Selected"
        '
        'txtGroupSelected
        '
        Me.txtGroupSelected.Location = New System.Drawing.Point(83, 65)
        Me.txtGroupSelected.Name = "txtGroupSelected"
        Me.txtGroupSelected.ReadOnly = True
        Me.txtGroupSelected.Size = New System.Drawing.Size(437, 38)
        Me.txtGroupSelected.TabIndex = 0
        '
        'frameCalendarMashup
        '
        Me.frameCalendarMashup.Controls.Add(Me.Button58)
        Me.frameCalendarMashup.Controls.Add(Me.ListCategories)
        Me.frameCalendarMashup.Controls.Add(Me.Button54)
        Me.frameCalendarMashup.Controls.Add(Me.Button57)
        Me.frameCalendarMashup.Controls.Add(Me.TextBox20)
        Me.frameCalendarMashup.Controls.Add(Me.Button56)
        Me.frameCalendarMashup.Controls.Add(Me.Button55)
        Me.frameCalendarMashup.Controls.Add(Me.ListCalendarMashup)
        Me.frameCalendarMashup.Controls.Add(Me.Label123)
        Me.frameCalendarMashup.Location = New System.Drawing.Point(42, 114)
        Me.frameCalendarMashup.Name = "frameCalendarMashup"
        Me.frameCalendarMashup.Size = New System.Drawing.Size(1918, 705)
        Me.frameCalendarMashup.TabIndex = 261
        Me.frameCalendarMashup.TabStop = False
        Me.frameCalendarMashup.Visible = False
        '
        'Button58
        '
        Me.Button58.BackColor = System.Drawing.SystemColors.Control
        Me.Button58.Cursor = System.Windows.Forms.Cursors.Default
        Me.Button58.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button58.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button58.Location = New System.Drawing.Point(1097, 310)
        Me.Button58.Name = "Button58"
        Me.Button58.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Button58.Size = New System.Drawing.Size(47, 54)
        Me.Button58.TabIndex = 96
        Me.Button58.Text = "<"
        Me.ToolTip1.SetToolTip(Me.Button58, "Match Outlook Field to Act!")
        Me.Button58.UseVisualStyleBackColor = False
        '
        'ListCategories
        '
        Me.ListCategories.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader23})
        Me.ListCategories.FullRowSelect = True
        Me.ListCategories.HideSelection = False
        Me.ListCategories.Location = New System.Drawing.Point(1160, 72)
        Me.ListCategories.Name = "ListCategories"
        Me.ListCategories.Size = New System.Drawing.Size(327, 620)
        Me.ListCategories.TabIndex = 9
        Me.ListCategories.UseCompatibleStateImageBehavior = False
        Me.ListCategories.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader23
        '
        Me.ColumnHeader23.Text = "Categories"
        Me.ColumnHeader23.Width = 115
        '
        'Button54
        '
        Me.Button54.Location = New System.Drawing.Point(1503, 336)
        Me.Button54.Name = "Button54"
        Me.Button54.Size = New System.Drawing.Size(395, 67)
        Me.Button54.TabIndex = 8
        Me.Button54.Text = "Refresh Categories"
        Me.Button54.UseVisualStyleBackColor = True
        '
        'Button57
        '
        Me.Button57.Location = New System.Drawing.Point(1503, 491)
        Me.Button57.Name = "Button57"
        Me.Button57.Size = New System.Drawing.Size(395, 67)
        Me.Button57.TabIndex = 7
        Me.Button57.Text = "Clear ALL Categories"
        Me.Button57.UseVisualStyleBackColor = True
        '
        'TextBox20
        '
        Me.TextBox20.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox20.Location = New System.Drawing.Point(1511, 72)
        Me.TextBox20.Multiline = True
        Me.TextBox20.Name = "TextBox20"
        Me.TextBox20.Size = New System.Drawing.Size(387, 251)
        Me.TextBox20.TabIndex = 6
        Me.TextBox20.Text = "Calendar Mashup Licensing: Each enabled Calendar Mashup user consumes one torvolio Sync" &
    " license."
        '
        'Button56
        '
        Me.Button56.Location = New System.Drawing.Point(1503, 571)
        Me.Button56.Name = "Button56"
        Me.Button56.Size = New System.Drawing.Size(395, 67)
        Me.Button56.TabIndex = 5
        Me.Button56.Text = "Refresh User List"
        Me.Button56.UseVisualStyleBackColor = True
        '
        'Button55
        '
        Me.Button55.Location = New System.Drawing.Point(1503, 411)
        Me.Button55.Name = "Button55"
        Me.Button55.Size = New System.Drawing.Size(395, 67)
        Me.Button55.TabIndex = 4
        Me.Button55.Text = "Randomize Categories"
        Me.Button55.UseVisualStyleBackColor = True
        '
        'ListCalendarMashup
        '
        Me.ListCalendarMashup.CheckBoxes = True
        Me.ListCalendarMashup.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader20, Me.ColumnHeader21, Me.ColumnHeader22, Me.ColumnHeader24})
        Me.ListCalendarMashup.ContextMenuStrip = Me.menuOutlookCategories
        Me.ListCalendarMashup.FullRowSelect = True
        Me.ListCalendarMashup.HideSelection = False
        Me.ListCalendarMashup.Location = New System.Drawing.Point(16, 72)
        Me.ListCalendarMashup.Name = "ListCalendarMashup"
        Me.ListCalendarMashup.ShowItemToolTips = True
        Me.ListCalendarMashup.Size = New System.Drawing.Size(1066, 620)
        Me.ListCalendarMashup.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.ListCalendarMashup, "Right click to select MultiUser Category or to Clear")
        Me.ListCalendarMashup.UseCompatibleStateImageBehavior = False
        Me.ListCalendarMashup.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader20
        '
        Me.ColumnHeader20.Text = "Act! Username"
        Me.ColumnHeader20.Width = 135
        '
        'ColumnHeader21
        '
        Me.ColumnHeader21.Text = "Status"
        Me.ColumnHeader21.Width = 67
        '
        'ColumnHeader22
        '
        Me.ColumnHeader22.Text = "Categories"
        Me.ColumnHeader22.Width = 83
        '
        'ColumnHeader24
        '
        Me.ColumnHeader24.Text = "MutiUser Category"
        Me.ColumnHeader24.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader24.Width = 107
        '
        'menuOutlookCategories
        '
        Me.menuOutlookCategories.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.menuOutlookCategories.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EmptyCategoryToolStripMenuItem, Me.MakeThisMultiUserCategoryToolStripMenuItem})
        Me.menuOutlookCategories.Name = "menuOutlookCategories"
        Me.menuOutlookCategories.Size = New System.Drawing.Size(508, 100)
        '
        'EmptyCategoryToolStripMenuItem
        '
        Me.EmptyCategoryToolStripMenuItem.Name = "EmptyCategoryToolStripMenuItem"
        Me.EmptyCategoryToolStripMenuItem.Size = New System.Drawing.Size(507, 48)
        Me.EmptyCategoryToolStripMenuItem.Text = "Clear Category"
        '
        'MakeThisMultiUserCategoryToolStripMenuItem
        '
        Me.MakeThisMultiUserCategoryToolStripMenuItem.Name = "MakeThisMultiUserCategoryToolStripMenuItem"
        Me.MakeThisMultiUserCategoryToolStripMenuItem.Size = New System.Drawing.Size(507, 48)
        Me.MakeThisMultiUserCategoryToolStripMenuItem.Text = "Make This Multi-User Category"
        '
        'Label123
        '
        Me.Label123.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label123.Location = New System.Drawing.Point(16, 23)
        Me.Label123.Name = "Label123"
        Me.Label123.Size = New System.Drawing.Size(1008, 60)
        Me.Label123.TabIndex = 0
        Me.Label123.Text = "Calendar Mashup"
        '
        'frameNoContactsWillBeConverted
        '
        Me.frameNoContactsWillBeConverted.Controls.Add(Me.Label32)
        Me.frameNoContactsWillBeConverted.Controls.Add(Me.Label34)
        Me.frameNoContactsWillBeConverted.Location = New System.Drawing.Point(42, 114)
        Me.frameNoContactsWillBeConverted.Name = "frameNoContactsWillBeConverted"
        Me.frameNoContactsWillBeConverted.Size = New System.Drawing.Size(1617, 369)
        Me.frameNoContactsWillBeConverted.TabIndex = 243
        Me.frameNoContactsWillBeConverted.TabStop = False
        Me.frameNoContactsWillBeConverted.Visible = False
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(302, 194)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(830, 38)
        Me.Label32.TabIndex = 1
        Me.Label32.Text = "(Activities, and Opportunities will be converted if enabled)"
        '
        'Label34
        '
        Me.Label34.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(286, 129)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(1009, 60)
        Me.Label34.TabIndex = 0
        Me.Label34.Text = "No Contacts Will Be Processed for this User!"
        '
        'frameOnlyPrivateContacts
        '
        Me.frameOnlyPrivateContacts.Controls.Add(Me.lblPrivateCalendarExplanation)
        Me.frameOnlyPrivateContacts.Controls.Add(Me.lblPrivateCalendarHeading)
        Me.frameOnlyPrivateContacts.Controls.Add(Me.TextBox15)
        Me.frameOnlyPrivateContacts.Location = New System.Drawing.Point(42, 114)
        Me.frameOnlyPrivateContacts.Name = "frameOnlyPrivateContacts"
        Me.frameOnlyPrivateContacts.Size = New System.Drawing.Size(1734, 369)
        Me.frameOnlyPrivateContacts.TabIndex = 244
        Me.frameOnlyPrivateContacts.TabStop = False
        Me.frameOnlyPrivateContacts.Visible = False
        '
        'lblPrivateCalendarExplanation
        '
        Me.lblPrivateCalendarExplanation.AutoSize = True
        Me.lblPrivateCalendarExplanation.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrivateCalendarExplanation.Location = New System.Drawing.Point(367, 191)
        Me.lblPrivateCalendarExplanation.Name = "lblPrivateCalendarExplanation"
        Me.lblPrivateCalendarExplanation.Size = New System.Drawing.Size(797, 38)
        Me.lblPrivateCalendarExplanation.TabIndex = 1
        Me.lblPrivateCalendarExplanation.Text = "Only Private Activities in Act! are Synched with Outlook"
        Me.lblPrivateCalendarExplanation.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPrivateCalendarHeading
        '
        Me.lblPrivateCalendarHeading.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrivateCalendarHeading.Location = New System.Drawing.Point(577, 98)
        Me.lblPrivateCalendarHeading.Name = "lblPrivateCalendarHeading"
        Me.lblPrivateCalendarHeading.Size = New System.Drawing.Size(466, 60)
        Me.lblPrivateCalendarHeading.TabIndex = 0
        Me.lblPrivateCalendarHeading.Text = "Private Calendar Sync"
        Me.lblPrivateCalendarHeading.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TextBox15
        '
        Me.TextBox15.AcceptsReturn = True
        Me.TextBox15.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBox15.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox15.ForeColor = System.Drawing.Color.White
        Me.TextBox15.Location = New System.Drawing.Point(23, 235)
        Me.TextBox15.Multiline = True
        Me.TextBox15.Name = "TextBox15"
        Me.TextBox15.Size = New System.Drawing.Size(1659, 129)
        Me.TextBox15.TabIndex = 261
        Me.TextBox15.Text = "It is recommended that everytime you change a group."
        Me.TextBox15.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TextBox15.Visible = False
        '
        'frameConvertAll
        '
        Me.frameConvertAll.Controls.Add(Me.Label6)
        Me.frameConvertAll.Location = New System.Drawing.Point(42, 114)
        Me.frameConvertAll.Name = "frameConvertAll"
        Me.frameConvertAll.Size = New System.Drawing.Size(1708, 439)
        Me.frameConvertAll.TabIndex = 258
        Me.frameConvertAll.TabStop = False
        Me.frameConvertAll.Visible = False
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(203, 75)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(1193, 124)
        Me.Label6.TabIndex = 201
        Me.Label6.Text = "Process All will process all the contacts and enabled Activities in the database." &
    ""
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frameConvertCalendar
        '
        Me.frameConvertCalendar.Controls.Add(Me.Label18)
        Me.frameConvertCalendar.Location = New System.Drawing.Point(42, 114)
        Me.frameConvertCalendar.Name = "frameConvertCalendar"
        Me.frameConvertCalendar.Size = New System.Drawing.Size(1596, 338)
        Me.frameConvertCalendar.TabIndex = 200
        Me.frameConvertCalendar.TabStop = False
        Me.frameConvertCalendar.Visible = False
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(166, 116)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(1261, 106)
        Me.Label18.TabIndex = 199
        Me.Label18.Text = "Convert Calendar will only convert contacts with an appointment/call/todo in Act!" &
    ". No other contacts are converted."
        '
        'chkContactsToFolders
        '
        Me.chkContactsToFolders.AutoSize = True
        Me.chkContactsToFolders.Location = New System.Drawing.Point(1074, 607)
        Me.chkContactsToFolders.Name = "chkContactsToFolders"
        Me.chkContactsToFolders.Size = New System.Drawing.Size(431, 36)
        Me.chkContactsToFolders.TabIndex = 256
        Me.chkContactsToFolders.Text = "Act! Groups to Contact Folders"
        Me.chkContactsToFolders.UseVisualStyleBackColor = True
        Me.chkContactsToFolders.Visible = False
        '
        'frameActivitesNote
        '
        Me.frameActivitesNote.Controls.Add(Me.Label46)
        Me.frameActivitesNote.Location = New System.Drawing.Point(21, 96)
        Me.frameActivitesNote.Name = "frameActivitesNote"
        Me.frameActivitesNote.Size = New System.Drawing.Size(1617, 369)
        Me.frameActivitesNote.TabIndex = 245
        Me.frameActivitesNote.TabStop = False
        Me.frameActivitesNote.Visible = False
        '
        'Label46
        '
        Me.Label46.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label46.Location = New System.Drawing.Point(140, 114)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(1321, 147)
        Me.Label46.TabIndex = 0
        Me.Label46.Text = "Only Calendar/Tasks will be converted for this user"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkMatchACTRecordManagerField
        '
        Me.chkMatchACTRecordManagerField.Location = New System.Drawing.Point(718, 54)
        Me.chkMatchACTRecordManagerField.Name = "chkMatchACTRecordManagerField"
        Me.chkMatchACTRecordManagerField.Size = New System.Drawing.Size(832, 47)
        Me.chkMatchACTRecordManagerField.TabIndex = 205
        Me.chkMatchACTRecordManagerField.Text = "Only Include Contacts Owned or Managed by Selected User"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(21, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(249, 39)
        Me.Label9.TabIndex = 197
        Me.Label9.Text = "Processing Type"
        Me.Label9.Visible = False
        '
        'TabPage13
        '
        Me.TabPage13.Controls.Add(Me.chkContactBodyTextIncludePrivateHistories)
        Me.TabPage13.Controls.Add(Me.BuildCustomField)
        Me.TabPage13.Controls.Add(Me.txtContactsCustomFieldsText)
        Me.TabPage13.Controls.Add(Me.TextBox12)
        Me.TabPage13.Controls.Add(Me.chkContactBodyTextSecondary)
        Me.TabPage13.Controls.Add(Me.chkContactBodyTextFieldsList)
        Me.TabPage13.Controls.Add(Me.chkContactBodyTextSales)
        Me.TabPage13.Controls.Add(Me.chkContactBodyTextHistory)
        Me.TabPage13.Controls.Add(Me.chkContactBodyTextNotes)
        Me.TabPage13.Controls.Add(Me.chkContactBodyTextEnabled)
        Me.TabPage13.Controls.Add(Me.dContactNotesHistoryDateFilter)
        Me.TabPage13.Controls.Add(Me.chkContactBodyTextDateFilter)
        Me.TabPage13.Controls.Add(Me.chkContactBodyTextAddOwner)
        Me.TabPage13.Controls.Add(Me.txtContactBodyTextMaxSize)
        Me.TabPage13.Controls.Add(Me.lblMaxHistory)
        Me.TabPage13.Location = New System.Drawing.Point(10, 49)
        Me.TabPage13.Name = "TabPage13"
        Me.TabPage13.Size = New System.Drawing.Size(2465, 1093)
        Me.TabPage13.TabIndex = 6
        Me.TabPage13.Text = "Contact Body Text"
        Me.TabPage13.UseVisualStyleBackColor = True
        '
        'chkContactBodyTextIncludePrivateHistories
        '
        Me.chkContactBodyTextIncludePrivateHistories.Location = New System.Drawing.Point(99, 509)
        Me.chkContactBodyTextIncludePrivateHistories.Name = "chkContactBodyTextIncludePrivateHistories"
        Me.chkContactBodyTextIncludePrivateHistories.Size = New System.Drawing.Size(447, 44)
        Me.chkContactBodyTextIncludePrivateHistories.TabIndex = 296
        Me.chkContactBodyTextIncludePrivateHistories.Text = "Include Private History/Notes"
        '
        'BuildCustomField
        '
        Me.BuildCustomField.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BuildCustomField.Location = New System.Drawing.Point(1721, 778)
        Me.BuildCustomField.Name = "BuildCustomField"
        Me.BuildCustomField.Size = New System.Drawing.Size(206, 57)
        Me.BuildCustomField.TabIndex = 295
        Me.BuildCustomField.Text = "Build/Modify"
        Me.BuildCustomField.UseVisualStyleBackColor = True
        '
        'txtContactsCustomFieldsText
        '
        Me.txtContactsCustomFieldsText.Location = New System.Drawing.Point(816, 121)
        Me.txtContactsCustomFieldsText.Multiline = True
        Me.txtContactsCustomFieldsText.Name = "txtContactsCustomFieldsText"
        Me.txtContactsCustomFieldsText.ReadOnly = True
        Me.txtContactsCustomFieldsText.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtContactsCustomFieldsText.Size = New System.Drawing.Size(991, 597)
        Me.txtContactsCustomFieldsText.TabIndex = 294
        '
        'TextBox12
        '
        Me.TextBox12.AcceptsReturn = True
        Me.TextBox12.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TextBox12.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBox12.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox12.ForeColor = System.Drawing.Color.White
        Me.TextBox12.Location = New System.Drawing.Point(99, 778)
        Me.TextBox12.Multiline = True
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.Size = New System.Drawing.Size(1581, 95)
        Me.TextBox12.TabIndex = 293
        Me.TextBox12.Text = "Any modifications to these settings are only applied when contacts are updated. It" &
    " is suggested that a Force Update with Act! Dominant be run if these settings are" &
    " modified since the original sync."
        Me.TextBox12.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chkContactBodyTextSecondary
        '
        Me.chkContactBodyTextSecondary.AutoSize = True
        Me.chkContactBodyTextSecondary.Location = New System.Drawing.Point(99, 70)
        Me.chkContactBodyTextSecondary.Name = "chkContactBodyTextSecondary"
        Me.chkContactBodyTextSecondary.Size = New System.Drawing.Size(443, 36)
        Me.chkContactBodyTextSecondary.TabIndex = 255
        Me.chkContactBodyTextSecondary.Text = "Enable Secondary Contacts List"
        Me.chkContactBodyTextSecondary.UseVisualStyleBackColor = True
        '
        'chkContactBodyTextFieldsList
        '
        Me.chkContactBodyTextFieldsList.AutoSize = True
        Me.chkContactBodyTextFieldsList.Location = New System.Drawing.Point(816, 75)
        Me.chkContactBodyTextFieldsList.Name = "chkContactBodyTextFieldsList"
        Me.chkContactBodyTextFieldsList.Size = New System.Drawing.Size(376, 36)
        Me.chkContactBodyTextFieldsList.TabIndex = 259
        Me.chkContactBodyTextFieldsList.Text = "Enable Custom Fields Text"
        Me.chkContactBodyTextFieldsList.UseVisualStyleBackColor = True
        '
        'chkContactBodyTextSales
        '
        Me.chkContactBodyTextSales.AutoSize = True
        Me.chkContactBodyTextSales.Location = New System.Drawing.Point(99, 127)
        Me.chkContactBodyTextSales.Name = "chkContactBodyTextSales"
        Me.chkContactBodyTextSales.Size = New System.Drawing.Size(434, 36)
        Me.chkContactBodyTextSales.TabIndex = 256
        Me.chkContactBodyTextSales.Text = "Enable Sales Opportunities List"
        Me.chkContactBodyTextSales.UseVisualStyleBackColor = True
        '
        'chkContactBodyTextHistory
        '
        Me.chkContactBodyTextHistory.AutoSize = True
        Me.chkContactBodyTextHistory.Location = New System.Drawing.Point(99, 240)
        Me.chkContactBodyTextHistory.Name = "chkContactBodyTextHistory"
        Me.chkContactBodyTextHistory.Size = New System.Drawing.Size(281, 36)
        Me.chkContactBodyTextHistory.TabIndex = 258
        Me.chkContactBodyTextHistory.Text = "Enable History List"
        Me.chkContactBodyTextHistory.UseVisualStyleBackColor = True
        '
        'chkContactBodyTextNotes
        '
        Me.chkContactBodyTextNotes.AutoSize = True
        Me.chkContactBodyTextNotes.Location = New System.Drawing.Point(99, 183)
        Me.chkContactBodyTextNotes.Name = "chkContactBodyTextNotes"
        Me.chkContactBodyTextNotes.Size = New System.Drawing.Size(267, 36)
        Me.chkContactBodyTextNotes.TabIndex = 257
        Me.chkContactBodyTextNotes.Text = "Enable Notes List"
        Me.chkContactBodyTextNotes.UseVisualStyleBackColor = True
        '
        'chkContactBodyTextEnabled
        '
        Me.chkContactBodyTextEnabled.AutoSize = True
        Me.chkContactBodyTextEnabled.Location = New System.Drawing.Point(18, 18)
        Me.chkContactBodyTextEnabled.Name = "chkContactBodyTextEnabled"
        Me.chkContactBodyTextEnabled.Size = New System.Drawing.Size(902, 36)
        Me.chkContactBodyTextEnabled.TabIndex = 254
        Me.chkContactBodyTextEnabled.Text = "Enable Conversion of Contact Related Data To The Contact Body Text"
        Me.chkContactBodyTextEnabled.UseVisualStyleBackColor = True
        '
        'dContactNotesHistoryDateFilter
        '
        Me.dContactNotesHistoryDateFilter.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dContactNotesHistoryDateFilter.Location = New System.Drawing.Point(484, 349)
        Me.dContactNotesHistoryDateFilter.Name = "dContactNotesHistoryDateFilter"
        Me.dContactNotesHistoryDateFilter.Size = New System.Drawing.Size(221, 38)
        Me.dContactNotesHistoryDateFilter.TabIndex = 253
        '
        'chkContactBodyTextDateFilter
        '
        Me.chkContactBodyTextDateFilter.AutoSize = True
        Me.chkContactBodyTextDateFilter.Location = New System.Drawing.Point(99, 354)
        Me.chkContactBodyTextDateFilter.Name = "chkContactBodyTextDateFilter"
        Me.chkContactBodyTextDateFilter.Size = New System.Drawing.Size(352, 36)
        Me.chkContactBodyTextDateFilter.TabIndex = 252
        Me.chkContactBodyTextDateFilter.Text = "Notes/History Date Filter"
        Me.chkContactBodyTextDateFilter.UseVisualStyleBackColor = True
        '
        'chkContactBodyTextAddOwner
        '
        Me.chkContactBodyTextAddOwner.Location = New System.Drawing.Point(99, 300)
        Me.chkContactBodyTextAddOwner.Name = "chkContactBodyTextAddOwner"
        Me.chkContactBodyTextAddOwner.Size = New System.Drawing.Size(374, 46)
        Me.chkContactBodyTextAddOwner.TabIndex = 241
        Me.chkContactBodyTextAddOwner.Text = "Add Owner Name"
        '
        'txtContactBodyTextMaxSize
        '
        Me.txtContactBodyTextMaxSize.BackColor = System.Drawing.SystemColors.Window
        Me.txtContactBodyTextMaxSize.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtContactBodyTextMaxSize.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtContactBodyTextMaxSize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtContactBodyTextMaxSize.Location = New System.Drawing.Point(577, 411)
        Me.txtContactBodyTextMaxSize.MaxLength = 0
        Me.txtContactBodyTextMaxSize.Name = "txtContactBodyTextMaxSize"
        Me.txtContactBodyTextMaxSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtContactBodyTextMaxSize.Size = New System.Drawing.Size(135, 38)
        Me.txtContactBodyTextMaxSize.TabIndex = 239
        Me.txtContactBodyTextMaxSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblMaxHistory
        '
        Me.lblMaxHistory.BackColor = System.Drawing.Color.Transparent
        Me.lblMaxHistory.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMaxHistory.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMaxHistory.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMaxHistory.Location = New System.Drawing.Point(179, 411)
        Me.lblMaxHistory.Name = "lblMaxHistory"
        Me.lblMaxHistory.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMaxHistory.Size = New System.Drawing.Size(377, 90)
        Me.lblMaxHistory.TabIndex = 240
        Me.lblMaxHistory.Text = "Maximum Size of Body Text Per Contact (in Kbytes)"
        '
        'TabPage10
        '
        Me.TabPage10.Controls.Add(Me.TextBox13)
        Me.TabPage10.Controls.Add(Me.lblUserBuildFileAs)
        Me.TabPage10.Controls.Add(Me.BuildFileSaveAs)
        Me.TabPage10.Controls.Add(Me.txtFileSaveAsBuild)
        Me.TabPage10.Controls.Add(Me.ComboUserFileAsChoice)
        Me.TabPage10.Controls.Add(Me.lblUserFileContactAs)
        Me.TabPage10.Location = New System.Drawing.Point(10, 49)
        Me.TabPage10.Name = "TabPage10"
        Me.TabPage10.Size = New System.Drawing.Size(2465, 1093)
        Me.TabPage10.TabIndex = 3
        Me.TabPage10.Text = "FileAs"
        Me.TabPage10.UseVisualStyleBackColor = True
        '
        'TextBox13
        '
        Me.TextBox13.AcceptsReturn = True
        Me.TextBox13.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBox13.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox13.ForeColor = System.Drawing.Color.White
        Me.TextBox13.Location = New System.Drawing.Point(55, 243)
        Me.TextBox13.Multiline = True
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox13.Size = New System.Drawing.Size(1580, 95)
        Me.TextBox13.TabIndex = 294
        Me.TextBox13.Text = "Any modifications to these settings are only applied when contacts are updated. It" &
    " is suggested that a Force Update with Act! Dominant be run if these settings are" &
    " modified since the original sync."
        Me.TextBox13.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblUserBuildFileAs
        '
        Me.lblUserBuildFileAs.AutoSize = True
        Me.lblUserBuildFileAs.Location = New System.Drawing.Point(86, 101)
        Me.lblUserBuildFileAs.Name = "lblUserBuildFileAs"
        Me.lblUserBuildFileAs.Size = New System.Drawing.Size(238, 32)
        Me.lblUserBuildFileAs.TabIndex = 139
        Me.lblUserBuildFileAs.Text = "Build FileAs String"
        '
        'BuildFileSaveAs
        '
        Me.BuildFileSaveAs.BackColor = System.Drawing.SystemColors.Control
        Me.BuildFileSaveAs.Cursor = System.Windows.Forms.Cursors.Default
        Me.BuildFileSaveAs.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BuildFileSaveAs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BuildFileSaveAs.Location = New System.Drawing.Point(1186, 93)
        Me.BuildFileSaveAs.Name = "BuildFileSaveAs"
        Me.BuildFileSaveAs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BuildFileSaveAs.Size = New System.Drawing.Size(117, 49)
        Me.BuildFileSaveAs.TabIndex = 137
        Me.BuildFileSaveAs.Text = "Build"
        Me.BuildFileSaveAs.UseVisualStyleBackColor = False
        '
        'txtFileSaveAsBuild
        '
        Me.txtFileSaveAsBuild.AcceptsReturn = True
        Me.txtFileSaveAsBuild.BackColor = System.Drawing.SystemColors.Window
        Me.txtFileSaveAsBuild.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFileSaveAsBuild.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileSaveAsBuild.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFileSaveAsBuild.Location = New System.Drawing.Point(346, 93)
        Me.txtFileSaveAsBuild.MaxLength = 0
        Me.txtFileSaveAsBuild.Name = "txtFileSaveAsBuild"
        Me.txtFileSaveAsBuild.ReadOnly = True
        Me.txtFileSaveAsBuild.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFileSaveAsBuild.Size = New System.Drawing.Size(824, 38)
        Me.txtFileSaveAsBuild.TabIndex = 138
        '
        'ComboUserFileAsChoice
        '
        Me.ComboUserFileAsChoice.BackColor = System.Drawing.SystemColors.Window
        Me.ComboUserFileAsChoice.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboUserFileAsChoice.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboUserFileAsChoice.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboUserFileAsChoice.ItemHeight = 32
        Me.ComboUserFileAsChoice.Items.AddRange(New Object() {"Build FileAs", "Company", "(Company) Last, First", "First Last", "Last, First", "Last, First (Company) ", "Last, First - Company", "Last, First Company", "Force_Last, Remainder (Company)", "Force_Last, Remainder - Company", "Force_Last, Remainder  Company"})
        Me.ComboUserFileAsChoice.Location = New System.Drawing.Point(307, 34)
        Me.ComboUserFileAsChoice.Name = "ComboUserFileAsChoice"
        Me.ComboUserFileAsChoice.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboUserFileAsChoice.Size = New System.Drawing.Size(603, 40)
        Me.ComboUserFileAsChoice.TabIndex = 135
        Me.ComboUserFileAsChoice.Text = "Last, First"
        '
        'lblUserFileContactAs
        '
        Me.lblUserFileContactAs.BackColor = System.Drawing.Color.Transparent
        Me.lblUserFileContactAs.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUserFileContactAs.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUserFileContactAs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUserFileContactAs.Location = New System.Drawing.Point(47, 44)
        Me.lblUserFileContactAs.Name = "lblUserFileContactAs"
        Me.lblUserFileContactAs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUserFileContactAs.Size = New System.Drawing.Size(249, 28)
        Me.lblUserFileContactAs.TabIndex = 136
        Me.lblUserFileContactAs.Text = "File Contact As:"
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.txtTimezoneOffsetAct)
        Me.TabPage5.Controls.Add(Me.Label150)
        Me.TabPage5.Controls.Add(Me.chkTimezoneOffsetEnable)
        Me.TabPage5.Controls.Add(Me.Label149)
        Me.TabPage5.Controls.Add(Me.Button3)
        Me.TabPage5.Controls.Add(Me.chkActivityModEmailNotification)
        Me.TabPage5.Controls.Add(Me.Label120)
        Me.TabPage5.Controls.Add(Me.Label4)
        Me.TabPage5.Controls.Add(Me.ListActivitiesToSync)
        Me.TabPage5.Controls.Add(Me.ComboAlarmFilter)
        Me.TabPage5.Controls.Add(Me.lblDateFilterMonths)
        Me.TabPage5.Controls.Add(Me.txtDateFilterMonths)
        Me.TabPage5.Controls.Add(Me.ComboDateFilter)
        Me.TabPage5.Controls.Add(Me.chkAbreviateTags)
        Me.TabPage5.Controls.Add(Me.chkConvertClearedActivities)
        Me.TabPage5.Controls.Add(Me.DActivitiesFilterDate)
        Me.TabPage5.Controls.Add(Me.Label44)
        Me.TabPage5.Controls.Add(Me.txtTagOpportunities)
        Me.TabPage5.Controls.Add(Me.chkTagOpportunites)
        Me.TabPage5.Controls.Add(Me.Label33)
        Me.TabPage5.Controls.Add(Me.chkConvertOpportunitiesToTasks)
        Me.TabPage5.Controls.Add(Me.chkAddOwner)
        Me.TabPage5.Controls.Add(Me.chkExcludeMyrecordModifications)
        Me.TabPage5.Controls.Add(Me.chkModifyTasks)
        Me.TabPage5.Controls.Add(Me.chkModifyCalendar)
        Me.TabPage5.Controls.Add(Me.chkAddCompanyName)
        Me.TabPage5.Controls.Add(Me.chkAddDateToSubject)
        Me.TabPage5.Controls.Add(Me.txtMeetingTag)
        Me.TabPage5.Controls.Add(Me.chkTagMeetings)
        Me.TabPage5.Controls.Add(Me.txtCallsTag)
        Me.TabPage5.Controls.Add(Me.chkTagCalls)
        Me.TabPage5.Controls.Add(Me.txtTodoTag)
        Me.TabPage5.Controls.Add(Me.chkTagTodos)
        Me.TabPage5.Controls.Add(Me.chkAddPhoneNumberToActivity)
        Me.TabPage5.Controls.Add(Me.Label15)
        Me.TabPage5.Controls.Add(Me.chkEnablePrivateActivities)
        Me.TabPage5.Controls.Add(Me.chkAddNameToEvent)
        Me.TabPage5.Controls.Add(Me.chkConvertAlarms)
        Me.TabPage5.Location = New System.Drawing.Point(10, 49)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(2465, 1093)
        Me.TabPage5.TabIndex = 5
        Me.TabPage5.Text = "Activities"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'txtTimezoneOffsetAct
        '
        Me.txtTimezoneOffsetAct.Location = New System.Drawing.Point(2005, 878)
        Me.txtTimezoneOffsetAct.Name = "txtTimezoneOffsetAct"
        Me.txtTimezoneOffsetAct.Size = New System.Drawing.Size(161, 38)
        Me.txtTimezoneOffsetAct.TabIndex = 304
        Me.txtTimezoneOffsetAct.Visible = False
        '
        'Label150
        '
        Me.Label150.AutoSize = True
        Me.Label150.Location = New System.Drawing.Point(1565, 881)
        Me.Label150.Name = "Label150"
        Me.Label150.Size = New System.Drawing.Size(426, 32)
        Me.Label150.TabIndex = 303
        Me.Label150.Text = "Server-Exchange Timezone Offset"
        Me.Label150.Visible = False
        '
        'chkTimezoneOffsetEnable
        '
        Me.chkTimezoneOffsetEnable.AutoSize = True
        Me.chkTimezoneOffsetEnable.Location = New System.Drawing.Point(1505, 819)
        Me.chkTimezoneOffsetEnable.Name = "chkTimezoneOffsetEnable"
        Me.chkTimezoneOffsetEnable.Size = New System.Drawing.Size(341, 36)
        Me.chkTimezoneOffsetEnable.TabIndex = 302
        Me.chkTimezoneOffsetEnable.Text = "Enable Timezone Offset"
        Me.chkTimezoneOffsetEnable.UseVisualStyleBackColor = True
        Me.chkTimezoneOffsetEnable.Visible = False
        '
        'Label149
        '
        Me.Label149.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label149.Location = New System.Drawing.Point(1438, 772)
        Me.Label149.Name = "Label149"
        Me.Label149.Size = New System.Drawing.Size(873, 39)
        Me.Label149.TabIndex = 301
        Me.Label149.Text = "torvolio Sync Server - Exchange/O365 Timezone Offset Options"
        Me.Label149.Visible = False
        '
        'Button3
        '
        Me.Button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button3.Location = New System.Drawing.Point(13, 835)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(55, 43)
        Me.Button3.TabIndex = 300
        Me.Button3.Text = "*"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'chkActivityModEmailNotification
        '
        Me.chkActivityModEmailNotification.AutoSize = True
        Me.chkActivityModEmailNotification.Location = New System.Drawing.Point(829, 845)
        Me.chkActivityModEmailNotification.Name = "chkActivityModEmailNotification"
        Me.chkActivityModEmailNotification.Size = New System.Drawing.Size(601, 36)
        Me.chkActivityModEmailNotification.TabIndex = 299
        Me.chkActivityModEmailNotification.Text = "Enable Activity Modification Email Notification"
        Me.chkActivityModEmailNotification.UseVisualStyleBackColor = True
        '
        'Label120
        '
        Me.Label120.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label120.Location = New System.Drawing.Point(762, 798)
        Me.Label120.Name = "Label120"
        Me.Label120.Size = New System.Drawing.Size(541, 39)
        Me.Label120.TabIndex = 298
        Me.Label120.Text = "Email Modification Notification"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(1355, 669)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(540, 36)
        Me.Label4.TabIndex = 297
        Me.Label4.Text = "Modification Exclusions"
        '
        'ListActivitiesToSync
        '
        Me.ListActivitiesToSync.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ListActivitiesToSync.CheckBoxes = True
        Me.ListActivitiesToSync.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader12, Me.ColumnHeader13})
        Me.ListActivitiesToSync.ContextMenuStrip = Me.CalOrTaskMenu
        Me.ListActivitiesToSync.FullRowSelect = True
        Me.ListActivitiesToSync.HideSelection = False
        Me.ListActivitiesToSync.Location = New System.Drawing.Point(0, 8)
        Me.ListActivitiesToSync.Name = "ListActivitiesToSync"
        Me.ListActivitiesToSync.Size = New System.Drawing.Size(707, 806)
        Me.ListActivitiesToSync.TabIndex = 296
        Me.ToolTip1.SetToolTip(Me.ListActivitiesToSync, "Right click over enabled activity to change destination.")
        Me.ListActivitiesToSync.UseCompatibleStateImageBehavior = False
        Me.ListActivitiesToSync.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader12
        '
        Me.ColumnHeader12.Text = "Activities To Sync"
        Me.ColumnHeader12.Width = 140
        '
        'ColumnHeader13
        '
        Me.ColumnHeader13.Text = "Destination Folder"
        Me.ColumnHeader13.Width = 121
        '
        'CalOrTaskMenu
        '
        Me.CalOrTaskMenu.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.CalOrTaskMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CalendarToolStripMenuItem, Me.TasksToolStripMenuItem})
        Me.CalOrTaskMenu.Name = "CalOrTaskMenu"
        Me.CalOrTaskMenu.Size = New System.Drawing.Size(214, 100)
        '
        'CalendarToolStripMenuItem
        '
        Me.CalendarToolStripMenuItem.Name = "CalendarToolStripMenuItem"
        Me.CalendarToolStripMenuItem.Size = New System.Drawing.Size(213, 48)
        Me.CalendarToolStripMenuItem.Text = "Calendar"
        '
        'TasksToolStripMenuItem
        '
        Me.TasksToolStripMenuItem.Name = "TasksToolStripMenuItem"
        Me.TasksToolStripMenuItem.Size = New System.Drawing.Size(213, 48)
        Me.TasksToolStripMenuItem.Text = "Tasks"
        '
        'ComboAlarmFilter
        '
        Me.ComboAlarmFilter.Enabled = False
        Me.ComboAlarmFilter.FormattingEnabled = True
        Me.ComboAlarmFilter.Items.AddRange(New Object() {"None", "Past Week", "Past 2 Weeks", "Past 3 Weeks", "Past Month", "Past 3 Months", "Past 6 Months", "Past Year "})
        Me.ComboAlarmFilter.Location = New System.Drawing.Point(894, 80)
        Me.ComboAlarmFilter.Name = "ComboAlarmFilter"
        Me.ComboAlarmFilter.Size = New System.Drawing.Size(502, 40)
        Me.ComboAlarmFilter.TabIndex = 295
        Me.ComboAlarmFilter.Text = "None"
        '
        'lblDateFilterMonths
        '
        Me.lblDateFilterMonths.AutoSize = True
        Me.lblDateFilterMonths.Location = New System.Drawing.Point(939, 364)
        Me.lblDateFilterMonths.Name = "lblDateFilterMonths"
        Me.lblDateFilterMonths.Size = New System.Drawing.Size(263, 32)
        Me.lblDateFilterMonths.TabIndex = 262
        Me.lblDateFilterMonths.Text = "months before today"
        Me.lblDateFilterMonths.Visible = False
        '
        'txtDateFilterMonths
        '
        Me.txtDateFilterMonths.Location = New System.Drawing.Point(811, 359)
        Me.txtDateFilterMonths.Name = "txtDateFilterMonths"
        Me.txtDateFilterMonths.Size = New System.Drawing.Size(65, 38)
        Me.txtDateFilterMonths.TabIndex = 261
        Me.txtDateFilterMonths.Visible = False
        '
        'ComboDateFilter
        '
        Me.ComboDateFilter.FormattingEnabled = True
        Me.ComboDateFilter.Items.AddRange(New Object() {"None", "Filter After Date", "Filter Months Before Today"})
        Me.ComboDateFilter.Location = New System.Drawing.Point(796, 300)
        Me.ComboDateFilter.Name = "ComboDateFilter"
        Me.ComboDateFilter.Size = New System.Drawing.Size(605, 40)
        Me.ComboDateFilter.TabIndex = 260
        '
        'chkAbreviateTags
        '
        Me.chkAbreviateTags.AutoSize = True
        Me.chkAbreviateTags.Location = New System.Drawing.Point(829, 703)
        Me.chkAbreviateTags.Name = "chkAbreviateTags"
        Me.chkAbreviateTags.Size = New System.Drawing.Size(247, 36)
        Me.chkAbreviateTags.TabIndex = 252
        Me.chkAbreviateTags.Text = "Abbreviate Tags"
        Me.chkAbreviateTags.UseVisualStyleBackColor = True
        '
        'chkConvertClearedActivities
        '
        Me.chkConvertClearedActivities.BackColor = System.Drawing.Color.Transparent
        Me.chkConvertClearedActivities.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkConvertClearedActivities.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkConvertClearedActivities.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkConvertClearedActivities.Location = New System.Drawing.Point(796, 127)
        Me.chkConvertClearedActivities.Name = "chkConvertClearedActivities"
        Me.chkConvertClearedActivities.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkConvertClearedActivities.Size = New System.Drawing.Size(405, 41)
        Me.chkConvertClearedActivities.TabIndex = 250
        Me.chkConvertClearedActivities.Text = "Convert Cleared Activities"
        Me.chkConvertClearedActivities.UseVisualStyleBackColor = False
        '
        'DActivitiesFilterDate
        '
        Me.DActivitiesFilterDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DActivitiesFilterDate.Location = New System.Drawing.Point(892, 359)
        Me.DActivitiesFilterDate.Name = "DActivitiesFilterDate"
        Me.DActivitiesFilterDate.Size = New System.Drawing.Size(382, 38)
        Me.DActivitiesFilterDate.TabIndex = 245
        Me.DActivitiesFilterDate.Visible = False
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label44.Location = New System.Drawing.Point(762, 256)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(157, 32)
        Me.Label44.TabIndex = 243
        Me.Label44.Text = "Date Filter"
        '
        'txtTagOpportunities
        '
        Me.txtTagOpportunities.Location = New System.Drawing.Point(1667, 83)
        Me.txtTagOpportunities.Name = "txtTagOpportunities"
        Me.txtTagOpportunities.Size = New System.Drawing.Size(62, 38)
        Me.txtTagOpportunities.TabIndex = 220
        Me.txtTagOpportunities.Visible = False
        '
        'chkTagOpportunites
        '
        Me.chkTagOpportunites.Checked = True
        Me.chkTagOpportunites.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTagOpportunites.Location = New System.Drawing.Point(1500, 292)
        Me.chkTagOpportunites.Name = "chkTagOpportunites"
        Me.chkTagOpportunites.Size = New System.Drawing.Size(291, 39)
        Me.chkTagOpportunites.TabIndex = 219
        Me.chkTagOpportunites.Text = "Tag Opportunities"
        Me.chkTagOpportunites.Visible = False
        '
        'Label33
        '
        Me.Label33.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(1466, 207)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(354, 38)
        Me.Label33.TabIndex = 218
        Me.Label33.Text = "Opportunities"
        Me.Label33.Visible = False
        '
        'chkConvertOpportunitiesToTasks
        '
        Me.chkConvertOpportunitiesToTasks.BackColor = System.Drawing.Color.Transparent
        Me.chkConvertOpportunitiesToTasks.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkConvertOpportunitiesToTasks.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkConvertOpportunitiesToTasks.ForeColor = System.Drawing.SystemColors.ControlText
    End Sub

End Class
