Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart7()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.TabPage48.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage48.Size = New System.Drawing.Size(2052, 783)
        Me.TabPage48.TabIndex = 1
        Me.TabPage48.Text = "Opportunity"
        Me.TabPage48.UseVisualStyleBackColor = True
        Me.grpParseOpportunityNewContact.Controls.Add(Me.lblParseEmailOppNewOffset)
        Me.grpParseOpportunityNewContact.Controls.Add(Me.txtParseOpportunityNewProbability)
        Me.grpParseOpportunityNewContact.Controls.Add(Me.Label175)
        Me.grpParseOpportunityNewContact.Controls.Add(Me.ComboformOpportunityStartOption)
        Me.grpParseOpportunityNewContact.Controls.Add(Me.txtformOpportunityStartDateOffset)
        Me.grpParseOpportunityNewContact.Controls.Add(Me.txtformOpportunityEndDateOffset)
        Me.grpParseOpportunityNewContact.Controls.Add(Me.Label174)
        Me.grpParseOpportunityNewContact.Controls.Add(Me.Label173)
        Me.grpParseOpportunityNewContact.Controls.Add(Me.Label172)
        Me.grpParseOpportunityNewContact.Controls.Add(Me.Label192)
        Me.grpParseOpportunityNewContact.Controls.Add(Me.Label148)
        Me.grpParseOpportunityNewContact.Controls.Add(Me.txtOpportunityField9_New_Value)
        Me.grpParseOpportunityNewContact.Controls.Add(Me.txtOpportunityField8_New_Value)
        Me.grpParseOpportunityNewContact.Controls.Add(Me.txtOpportunityField7_New_Value)
        Me.grpParseOpportunityNewContact.Controls.Add(Me.txtOpportunityField6_New_Value)
        Me.grpParseOpportunityNewContact.Controls.Add(Me.ComboOpportunityField9_New)
        Me.grpParseOpportunityNewContact.Controls.Add(Me.ComboOpportunityField8_New)
        Me.grpParseOpportunityNewContact.Controls.Add(Me.ComboOpportunityField7_New)
        Me.grpParseOpportunityNewContact.Controls.Add(Me.ComboOpportunityField6_New)
        Me.grpParseOpportunityNewContact.Controls.Add(Me.txtOpportunityField5_New_Value)
        Me.grpParseOpportunityNewContact.Controls.Add(Me.txtOpportunityField4_New_Value)
        Me.grpParseOpportunityNewContact.Controls.Add(Me.txtOpportunityField3_New_Value)
        Me.grpParseOpportunityNewContact.Controls.Add(Me.txtOpportunityField2_New_Value)
        Me.grpParseOpportunityNewContact.Controls.Add(Me.txtOpportunityField1_New_Value)
        Me.grpParseOpportunityNewContact.Controls.Add(Me.ComboOpportunityField5_New)
        Me.grpParseOpportunityNewContact.Controls.Add(Me.ComboOpportunityField4_New)
        Me.grpParseOpportunityNewContact.Controls.Add(Me.ComboOpportunityField3_New)
        Me.grpParseOpportunityNewContact.Controls.Add(Me.ComboOpportunityField2_New)
        Me.grpParseOpportunityNewContact.Controls.Add(Me.ComboOpportunityField1_New)
        Me.grpParseOpportunityNewContact.Controls.Add(Me.ComboFormOpportunityReason)
        Me.grpParseOpportunityNewContact.Controls.Add(Me.lblformOpportunityProduct)
        Me.grpParseOpportunityNewContact.Controls.Add(Me.txtformOpportunityQuantity)
        Me.grpParseOpportunityNewContact.Controls.Add(Me.ComboFormOpportunityProduct)
        Me.grpParseOpportunityNewContact.Controls.Add(Me.lblformOpportunityQuantity)
        Me.grpParseOpportunityNewContact.Controls.Add(Me.lblformOpportunityStage)
        Me.grpParseOpportunityNewContact.Controls.Add(Me.ComboFormOpportunityStage)
        Me.grpParseOpportunityNewContact.Controls.Add(Me.lblformOpportunityProcess)
        Me.grpParseOpportunityNewContact.Controls.Add(Me.ComboFormOpportunityProcess)
        Me.grpParseOpportunityNewContact.Controls.Add(Me.lblformOpportunityReason)
        Me.grpParseOpportunityNewContact.Controls.Add(Me.lblformOpportunityName)
        Me.grpParseOpportunityNewContact.Controls.Add(Me.txtformOpportunityName)
        Me.grpParseOpportunityNewContact.Enabled = False
        Me.grpParseOpportunityNewContact.Location = New System.Drawing.Point(16, 49)
        Me.grpParseOpportunityNewContact.Name = "grpParseOpportunityNewContact"
        Me.grpParseOpportunityNewContact.Size = New System.Drawing.Size(1950, 744)
        Me.grpParseOpportunityNewContact.TabIndex = 385
        Me.grpParseOpportunityNewContact.TabStop = False
        Me.grpParseOpportunityNewContact.Text = "Opportunity Settings"
        '
        'lblParseEmailOppNewOffset
        '
        Me.lblParseEmailOppNewOffset.AutoSize = True
        Me.lblParseEmailOppNewOffset.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblParseEmailOppNewOffset.Location = New System.Drawing.Point(978, 168)
        Me.lblParseEmailOppNewOffset.Name = "lblParseEmailOppNewOffset"
        Me.lblParseEmailOppNewOffset.Size = New System.Drawing.Size(87, 32)
        Me.lblParseEmailOppNewOffset.TabIndex = 504
        Me.lblParseEmailOppNewOffset.Text = "Offset"
        '
        'txtParseOpportunityNewProbability
        '
        Me.txtParseOpportunityNewProbability.Location = New System.Drawing.Point(361, 486)
        Me.txtParseOpportunityNewProbability.Name = "txtParseOpportunityNewProbability"
        Me.txtParseOpportunityNewProbability.Size = New System.Drawing.Size(234, 38)
        Me.txtParseOpportunityNewProbability.TabIndex = 503
        '
        'Label175
        '
        Me.Label175.AutoSize = True
        Me.Label175.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label175.Location = New System.Drawing.Point(31, 483)
        Me.Label175.Name = "Label175"
        Me.Label175.Size = New System.Drawing.Size(144, 32)
        Me.Label175.TabIndex = 502
        Me.Label175.Text = "Probability"
        '
        'ComboformOpportunityStartOption
        '
        Me.ComboformOpportunityStartOption.FormattingEnabled = True
        Me.ComboformOpportunityStartOption.Items.AddRange(New Object() {"Date Form Sent", "Date Form Processed", "Date Form Sent Plus Offset (hours)", "Date Form Processed Plus Offset (hours)", "Date from Label in Submission Form"})
        Me.ComboformOpportunityStartOption.Location = New System.Drawing.Point(361, 150)
        Me.ComboformOpportunityStartOption.Name = "ComboformOpportunityStartOption"
        Me.ComboformOpportunityStartOption.Size = New System.Drawing.Size(565, 40)
        Me.ComboformOpportunityStartOption.TabIndex = 501
        '
        'txtformOpportunityStartDateOffset
        '
        Me.txtformOpportunityStartDateOffset.Location = New System.Drawing.Point(1092, 155)
        Me.txtformOpportunityStartDateOffset.Name = "txtformOpportunityStartDateOffset"
        Me.txtformOpportunityStartDateOffset.Size = New System.Drawing.Size(224, 38)
        Me.txtformOpportunityStartDateOffset.TabIndex = 500
        '
        'txtformOpportunityEndDateOffset
        '
        Me.txtformOpportunityEndDateOffset.Location = New System.Drawing.Point(731, 214)
        Me.txtformOpportunityEndDateOffset.Name = "txtformOpportunityEndDateOffset"
        Me.txtformOpportunityEndDateOffset.Size = New System.Drawing.Size(192, 38)
        Me.txtformOpportunityEndDateOffset.TabIndex = 420
        '
        'Label174
        '
        Me.Label174.AutoSize = True
        Me.Label174.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label174.Location = New System.Drawing.Point(361, 222)
        Me.Label174.Name = "Label174"
        Me.Label174.Size = New System.Drawing.Size(310, 32)
        Me.Label174.TabIndex = 419
        Me.Label174.Text = "Add Days to Open Date"
        '
        'Label173
        '
        Me.Label173.AutoSize = True
        Me.Label173.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label173.Location = New System.Drawing.Point(31, 222)
        Me.Label173.Name = "Label173"
        Me.Label173.Size = New System.Drawing.Size(284, 32)
        Me.Label173.TabIndex = 418
        Me.Label173.Text = "Estimated Close Date"
        '
        'Label172
        '
        Me.Label172.AutoSize = True
        Me.Label172.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label172.Location = New System.Drawing.Point(31, 165)
        Me.Label172.Name = "Label172"
        Me.Label172.Size = New System.Drawing.Size(303, 32)
        Me.Label172.TabIndex = 417
        Me.Label172.Text = "Opportunity Open Date"
        '
        'Label192
        '
        Me.Label192.AutoSize = True
        Me.Label192.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label192.Location = New System.Drawing.Point(1352, 39)
        Me.Label192.Name = "Label192"
        Me.Label192.Size = New System.Drawing.Size(155, 32)
        Me.Label192.TabIndex = 416
        Me.Label192.Text = "User Fields"
        '
        'Label148
        '
        Me.Label148.AutoSize = True
        Me.Label148.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label148.Location = New System.Drawing.Point(1706, 39)
        Me.Label148.Name = "Label148"
        Me.Label148.Size = New System.Drawing.Size(84, 32)
        Me.Label148.TabIndex = 415
        Me.Label148.Text = "Value"
        '
        'txtOpportunityField9_New_Value
        '
        Me.txtOpportunityField9_New_Value.Location = New System.Drawing.Point(1713, 633)
        Me.txtOpportunityField9_New_Value.Name = "txtOpportunityField9_New_Value"
        Me.txtOpportunityField9_New_Value.Size = New System.Drawing.Size(190, 38)
        Me.txtOpportunityField9_New_Value.TabIndex = 413
        '
        'txtOpportunityField8_New_Value
        '
        Me.txtOpportunityField8_New_Value.Location = New System.Drawing.Point(1713, 568)
        Me.txtOpportunityField8_New_Value.Name = "txtOpportunityField8_New_Value"
        Me.txtOpportunityField8_New_Value.Size = New System.Drawing.Size(190, 38)
        Me.txtOpportunityField8_New_Value.TabIndex = 412
        '
        'txtOpportunityField7_New_Value
        '
        Me.txtOpportunityField7_New_Value.Location = New System.Drawing.Point(1713, 496)
        Me.txtOpportunityField7_New_Value.Name = "txtOpportunityField7_New_Value"
        Me.txtOpportunityField7_New_Value.Size = New System.Drawing.Size(190, 38)
        Me.txtOpportunityField7_New_Value.TabIndex = 411
        '
        'txtOpportunityField6_New_Value
        '
        Me.txtOpportunityField6_New_Value.Location = New System.Drawing.Point(1713, 426)
        Me.txtOpportunityField6_New_Value.Name = "txtOpportunityField6_New_Value"
        Me.txtOpportunityField6_New_Value.Size = New System.Drawing.Size(190, 38)
        Me.txtOpportunityField6_New_Value.TabIndex = 410
        '
        'ComboOpportunityField9_New
        '
        Me.ComboOpportunityField9_New.FormattingEnabled = True
        Me.ComboOpportunityField9_New.Location = New System.Drawing.Point(1360, 633)
        Me.ComboOpportunityField9_New.Name = "ComboOpportunityField9_New"
        Me.ComboOpportunityField9_New.Size = New System.Drawing.Size(340, 40)
        Me.ComboOpportunityField9_New.TabIndex = 406
        '
        'ComboOpportunityField8_New
        '
        Me.ComboOpportunityField8_New.FormattingEnabled = True
        Me.ComboOpportunityField8_New.Location = New System.Drawing.Point(1360, 566)
        Me.ComboOpportunityField8_New.Name = "ComboOpportunityField8_New"
        Me.ComboOpportunityField8_New.Size = New System.Drawing.Size(338, 40)
        Me.ComboOpportunityField8_New.TabIndex = 404
        '
        'ComboOpportunityField7_New
        '
        Me.ComboOpportunityField7_New.FormattingEnabled = True
        Me.ComboOpportunityField7_New.Location = New System.Drawing.Point(1360, 499)
        Me.ComboOpportunityField7_New.Name = "ComboOpportunityField7_New"
        Me.ComboOpportunityField7_New.Size = New System.Drawing.Size(338, 40)
        Me.ComboOpportunityField7_New.TabIndex = 402
        '
        'ComboOpportunityField6_New
        '
        Me.ComboOpportunityField6_New.FormattingEnabled = True
        Me.ComboOpportunityField6_New.Location = New System.Drawing.Point(1360, 431)
        Me.ComboOpportunityField6_New.Name = "ComboOpportunityField6_New"
        Me.ComboOpportunityField6_New.Size = New System.Drawing.Size(338, 40)
        Me.ComboOpportunityField6_New.TabIndex = 400
        '
        'txtOpportunityField5_New_Value
        '
        Me.txtOpportunityField5_New_Value.Location = New System.Drawing.Point(1713, 349)
        Me.txtOpportunityField5_New_Value.Name = "txtOpportunityField5_New_Value"
        Me.txtOpportunityField5_New_Value.Size = New System.Drawing.Size(190, 38)
        Me.txtOpportunityField5_New_Value.TabIndex = 399
        '
        'txtOpportunityField4_New_Value
        '
        Me.txtOpportunityField4_New_Value.Location = New System.Drawing.Point(1713, 287)
        Me.txtOpportunityField4_New_Value.Name = "txtOpportunityField4_New_Value"
        Me.txtOpportunityField4_New_Value.Size = New System.Drawing.Size(190, 38)
        Me.txtOpportunityField4_New_Value.TabIndex = 398
        '
        'txtOpportunityField3_New_Value
        '
        Me.txtOpportunityField3_New_Value.Location = New System.Drawing.Point(1713, 222)
        Me.txtOpportunityField3_New_Value.Name = "txtOpportunityField3_New_Value"
        Me.txtOpportunityField3_New_Value.Size = New System.Drawing.Size(190, 38)
        Me.txtOpportunityField3_New_Value.TabIndex = 397
        '
        'txtOpportunityField2_New_Value
        '
        Me.txtOpportunityField2_New_Value.Location = New System.Drawing.Point(1713, 147)
        Me.txtOpportunityField2_New_Value.Name = "txtOpportunityField2_New_Value"
        Me.txtOpportunityField2_New_Value.Size = New System.Drawing.Size(190, 38)
        Me.txtOpportunityField2_New_Value.TabIndex = 396
        '
        'txtOpportunityField1_New_Value
        '
        Me.txtOpportunityField1_New_Value.Location = New System.Drawing.Point(1713, 85)
        Me.txtOpportunityField1_New_Value.Name = "txtOpportunityField1_New_Value"
        Me.txtOpportunityField1_New_Value.Size = New System.Drawing.Size(190, 38)
        Me.txtOpportunityField1_New_Value.TabIndex = 395
        '
        'ComboOpportunityField5_New
        '
        Me.ComboOpportunityField5_New.FormattingEnabled = True
        Me.ComboOpportunityField5_New.Location = New System.Drawing.Point(1360, 354)
        Me.ComboOpportunityField5_New.Name = "ComboOpportunityField5_New"
        Me.ComboOpportunityField5_New.Size = New System.Drawing.Size(338, 40)
        Me.ComboOpportunityField5_New.TabIndex = 393
        '
        'ComboOpportunityField4_New
        '
        Me.ComboOpportunityField4_New.FormattingEnabled = True
        Me.ComboOpportunityField4_New.Location = New System.Drawing.Point(1360, 289)
        Me.ComboOpportunityField4_New.Name = "ComboOpportunityField4_New"
        Me.ComboOpportunityField4_New.Size = New System.Drawing.Size(340, 40)
        Me.ComboOpportunityField4_New.TabIndex = 391
        '
        'ComboOpportunityField3_New
        '
        Me.ComboOpportunityField3_New.FormattingEnabled = True
        Me.ComboOpportunityField3_New.Location = New System.Drawing.Point(1360, 222)
        Me.ComboOpportunityField3_New.Name = "ComboOpportunityField3_New"
        Me.ComboOpportunityField3_New.Size = New System.Drawing.Size(338, 40)
        Me.ComboOpportunityField3_New.TabIndex = 389
        '
        'ComboOpportunityField2_New
        '
        Me.ComboOpportunityField2_New.FormattingEnabled = True
        Me.ComboOpportunityField2_New.Location = New System.Drawing.Point(1360, 155)
        Me.ComboOpportunityField2_New.Name = "ComboOpportunityField2_New"
        Me.ComboOpportunityField2_New.Size = New System.Drawing.Size(338, 40)
        Me.ComboOpportunityField2_New.TabIndex = 387
        '
        'ComboOpportunityField1_New
        '
        Me.ComboOpportunityField1_New.FormattingEnabled = True
        Me.ComboOpportunityField1_New.Location = New System.Drawing.Point(1360, 85)
        Me.ComboOpportunityField1_New.Name = "ComboOpportunityField1_New"
        Me.ComboOpportunityField1_New.Size = New System.Drawing.Size(338, 40)
        Me.ComboOpportunityField1_New.TabIndex = 385
        '
        'ComboFormOpportunityReason
        '
        Me.ComboFormOpportunityReason.FormattingEnabled = True
        Me.ComboFormOpportunityReason.Items.AddRange(New Object() {"<None>", "Schedule an Activity", "Create an Opportunity"})
        Me.ComboFormOpportunityReason.Location = New System.Drawing.Point(361, 421)
        Me.ComboFormOpportunityReason.Name = "ComboFormOpportunityReason"
        Me.ComboFormOpportunityReason.Size = New System.Drawing.Size(955, 40)
        Me.ComboFormOpportunityReason.TabIndex = 321
        '
        'lblformOpportunityProduct
        '
        Me.lblformOpportunityProduct.AutoSize = True
        Me.lblformOpportunityProduct.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblformOpportunityProduct.Location = New System.Drawing.Point(31, 566)
        Me.lblformOpportunityProduct.Name = "lblformOpportunityProduct"
        Me.lblformOpportunityProduct.Size = New System.Drawing.Size(112, 32)
        Me.lblformOpportunityProduct.TabIndex = 310
        Me.lblformOpportunityProduct.Text = "Product"
        '
        'txtformOpportunityQuantity
        '
        Me.txtformOpportunityQuantity.Location = New System.Drawing.Point(361, 625)
        Me.txtformOpportunityQuantity.Name = "txtformOpportunityQuantity"
        Me.txtformOpportunityQuantity.Size = New System.Drawing.Size(234, 38)
        Me.txtformOpportunityQuantity.TabIndex = 325
        '
        'ComboFormOpportunityProduct
        '
        Me.ComboFormOpportunityProduct.FormattingEnabled = True
        Me.ComboFormOpportunityProduct.Items.AddRange(New Object() {"<None>", "Schedule an Activity", "Create an Opportunity"})
        Me.ComboFormOpportunityProduct.Location = New System.Drawing.Point(361, 558)
        Me.ComboFormOpportunityProduct.Name = "ComboFormOpportunityProduct"
        Me.ComboFormOpportunityProduct.Size = New System.Drawing.Size(955, 40)
        Me.ComboFormOpportunityProduct.TabIndex = 324
        '
        'lblformOpportunityQuantity
        '
        Me.lblformOpportunityQuantity.AutoSize = True
        Me.lblformOpportunityQuantity.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblformOpportunityQuantity.Location = New System.Drawing.Point(31, 620)
        Me.lblformOpportunityQuantity.Name = "lblformOpportunityQuantity"
        Me.lblformOpportunityQuantity.Size = New System.Drawing.Size(119, 32)
        Me.lblformOpportunityQuantity.TabIndex = 312
        Me.lblformOpportunityQuantity.Text = "Quantity"
        '
        'lblformOpportunityStage
        '
        Me.lblformOpportunityStage.AutoSize = True
        Me.lblformOpportunityStage.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblformOpportunityStage.Location = New System.Drawing.Point(31, 354)
        Me.lblformOpportunityStage.Name = "lblformOpportunityStage"
        Me.lblformOpportunityStage.Size = New System.Drawing.Size(88, 32)
        Me.lblformOpportunityStage.TabIndex = 308
        Me.lblformOpportunityStage.Text = "Stage"
        '
        'ComboFormOpportunityStage
        '
        Me.ComboFormOpportunityStage.FormattingEnabled = True
        Me.ComboFormOpportunityStage.Items.AddRange(New Object() {"<None>", "Schedule an Activity", "Create an Opportunity"})
        Me.ComboFormOpportunityStage.Location = New System.Drawing.Point(361, 341)
        Me.ComboFormOpportunityStage.Name = "ComboFormOpportunityStage"
        Me.ComboFormOpportunityStage.Size = New System.Drawing.Size(955, 40)
        Me.ComboFormOpportunityStage.TabIndex = 323
        '
        'lblformOpportunityProcess
        '
        Me.lblformOpportunityProcess.AutoSize = True
        Me.lblformOpportunityProcess.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblformOpportunityProcess.Location = New System.Drawing.Point(31, 287)
        Me.lblformOpportunityProcess.Name = "lblformOpportunityProcess"
        Me.lblformOpportunityProcess.Size = New System.Drawing.Size(115, 32)
        Me.lblformOpportunityProcess.TabIndex = 306
        Me.lblformOpportunityProcess.Text = "Process"
        '
        'ComboFormOpportunityProcess
        '
        Me.ComboFormOpportunityProcess.FormattingEnabled = True
        Me.ComboFormOpportunityProcess.Items.AddRange(New Object() {"<None>", "Schedule an Activity", "Create an Opportunity"})
        Me.ComboFormOpportunityProcess.Location = New System.Drawing.Point(361, 279)
        Me.ComboFormOpportunityProcess.Name = "ComboFormOpportunityProcess"
        Me.ComboFormOpportunityProcess.Size = New System.Drawing.Size(955, 40)
        Me.ComboFormOpportunityProcess.TabIndex = 322
        '
        'lblformOpportunityReason
        '
        Me.lblformOpportunityReason.AutoSize = True
        Me.lblformOpportunityReason.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblformOpportunityReason.Location = New System.Drawing.Point(31, 426)
        Me.lblformOpportunityReason.Name = "lblformOpportunityReason"
        Me.lblformOpportunityReason.Size = New System.Drawing.Size(110, 32)
        Me.lblformOpportunityReason.TabIndex = 304
        Me.lblformOpportunityReason.Text = "Reason"
        '
        'lblformOpportunityName
        '
        Me.lblformOpportunityName.AutoSize = True
        Me.lblformOpportunityName.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblformOpportunityName.Location = New System.Drawing.Point(31, 111)
        Me.lblformOpportunityName.Name = "lblformOpportunityName"
        Me.lblformOpportunityName.Size = New System.Drawing.Size(242, 32)
        Me.lblformOpportunityName.TabIndex = 302
        Me.lblformOpportunityName.Text = "Opportunity Name"
        '
        'txtformOpportunityName
        '
        Me.txtformOpportunityName.Location = New System.Drawing.Point(361, 96)
        Me.txtformOpportunityName.Name = "txtformOpportunityName"
        Me.txtformOpportunityName.Size = New System.Drawing.Size(955, 38)
        Me.txtformOpportunityName.TabIndex = 320
        '
        'chkformscheduleopportunity
        '
        Me.chkformscheduleopportunity.AutoSize = True
        Me.chkformscheduleopportunity.Checked = True
        Me.chkformscheduleopportunity.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkformscheduleopportunity.Location = New System.Drawing.Point(16, 13)
        Me.chkformscheduleopportunity.Name = "chkformscheduleopportunity"
        Me.chkformscheduleopportunity.Size = New System.Drawing.Size(353, 36)
        Me.chkformscheduleopportunity.TabIndex = 319
        Me.chkformscheduleopportunity.Text = "Schedule an Opportunity"
        Me.chkformscheduleopportunity.UseVisualStyleBackColor = True
        '
        'TabPage49
        '
        Me.TabPage49.Controls.Add(Me.GroupFormRoundRobin)
        Me.TabPage49.Controls.Add(Me.GroupFormContactFieldValue)
        Me.TabPage49.Controls.Add(Me.ComboFormParsePostActionOwnership)
        Me.TabPage49.Controls.Add(Me.Label90)
        Me.TabPage49.Location = New System.Drawing.Point(10, 49)
        Me.TabPage49.Name = "TabPage49"
        Me.TabPage49.Size = New System.Drawing.Size(2052, 783)
        Me.TabPage49.TabIndex = 2
        Me.TabPage49.Text = "Owner/Scheduled With Strategy"
        Me.TabPage49.UseVisualStyleBackColor = True
        '
        'GroupFormRoundRobin
        '
        Me.GroupFormRoundRobin.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupFormRoundRobin.Controls.Add(Me.TextBox21)
        Me.GroupFormRoundRobin.Controls.Add(Me.ListFormUsersRoundRobbin)
        Me.GroupFormRoundRobin.Location = New System.Drawing.Point(47, 111)
        Me.GroupFormRoundRobin.Name = "GroupFormRoundRobin"
        Me.GroupFormRoundRobin.Size = New System.Drawing.Size(1926, 561)
        Me.GroupFormRoundRobin.TabIndex = 322
        Me.GroupFormRoundRobin.TabStop = False
        '
        'TextBox21
        '
        Me.TextBox21.AcceptsReturn = True
        Me.TextBox21.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox21.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBox21.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox21.ForeColor = System.Drawing.Color.White
        Me.TextBox21.Location = New System.Drawing.Point(1386, 36)
        Me.TextBox21.Multiline = True
        Me.TextBox21.Name = "TextBox21"
        Me.TextBox21.Size = New System.Drawing.Size(522, 176)
        Me.TextBox21.TabIndex = 322
        Me.TextBox21.Text = "Only Enabled Act! Users (Checked) users may be used with this option"
        Me.TextBox21.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ListFormUsersRoundRobbin
        '
        Me.ListFormUsersRoundRobbin.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListFormUsersRoundRobbin.CheckBoxes = True
        Me.ListFormUsersRoundRobbin.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader32, Me.ColumnHeader36, Me.ColumnHeader37})
        Me.ListFormUsersRoundRobbin.ContextMenuStrip = Me.mnuFormParseRoundRobbinUsers
        Me.ListFormUsersRoundRobbin.FullRowSelect = True
        Me.ListFormUsersRoundRobbin.HideSelection = False
        Me.ListFormUsersRoundRobbin.Location = New System.Drawing.Point(18, 36)
        Me.ListFormUsersRoundRobbin.Name = "ListFormUsersRoundRobbin"
        Me.ListFormUsersRoundRobbin.Size = New System.Drawing.Size(824, 444)
        Me.ListFormUsersRoundRobbin.TabIndex = 328
        Me.ListFormUsersRoundRobbin.UseCompatibleStateImageBehavior = False
        Me.ListFormUsersRoundRobbin.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader32
        '
        Me.ColumnHeader32.Text = "Order"
        Me.ColumnHeader32.Width = 58
        '
        'ColumnHeader36
        '
        Me.ColumnHeader36.Text = "Round Robin Users"
        Me.ColumnHeader36.Width = 263
        '
        'ColumnHeader37
        '
        Me.ColumnHeader37.Text = "Last"
        Me.ColumnHeader37.Width = 70
        '
        'mnuFormParseRoundRobbinUsers
        '
        Me.mnuFormParseRoundRobbinUsers.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.mnuFormParseRoundRobbinUsers.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ChangeOrderNumberToolStripMenuItem, Me.SetAsLastToolStripMenuItem})
        Me.mnuFormParseRoundRobbinUsers.Name = "mnuFormParseRoundRobbinUsers"
        Me.mnuFormParseRoundRobbinUsers.Size = New System.Drawing.Size(401, 100)
        '
        'ChangeOrderNumberToolStripMenuItem
        '
        Me.ChangeOrderNumberToolStripMenuItem.Name = "ChangeOrderNumberToolStripMenuItem"
        Me.ChangeOrderNumberToolStripMenuItem.Size = New System.Drawing.Size(400, 48)
        Me.ChangeOrderNumberToolStripMenuItem.Text = "Change Order Number"
        '
        'SetAsLastToolStripMenuItem
        '
        Me.SetAsLastToolStripMenuItem.Name = "SetAsLastToolStripMenuItem"
        Me.SetAsLastToolStripMenuItem.Size = New System.Drawing.Size(400, 48)
        Me.SetAsLastToolStripMenuItem.Text = "Set as Last"
        '
        'GroupFormContactFieldValue
        '
        Me.GroupFormContactFieldValue.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupFormContactFieldValue.Controls.Add(Me.TextBox22)
        Me.GroupFormContactFieldValue.Controls.Add(Me.txtFormContactFieldID)
        Me.GroupFormContactFieldValue.Controls.Add(Me.ListFormContactFieldListMatch)
        Me.GroupFormContactFieldValue.Controls.Add(Me.Label91)
        Me.GroupFormContactFieldValue.Controls.Add(Me.ComboFormPostActField)
        Me.GroupFormContactFieldValue.Location = New System.Drawing.Point(47, 111)
        Me.GroupFormContactFieldValue.Name = "GroupFormContactFieldValue"
        Me.GroupFormContactFieldValue.Size = New System.Drawing.Size(1926, 561)
        Me.GroupFormContactFieldValue.TabIndex = 323
        Me.GroupFormContactFieldValue.TabStop = False
        '
        'TextBox22
        '
        Me.TextBox22.AcceptsReturn = True
        Me.TextBox22.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox22.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBox22.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox22.ForeColor = System.Drawing.Color.White
        Me.TextBox22.Location = New System.Drawing.Point(1570, 134)
        Me.TextBox22.Multiline = True
        Me.TextBox22.Name = "TextBox22"
        Me.TextBox22.Size = New System.Drawing.Size(338, 308)
        Me.TextBox22.TabIndex = 325
        Me.TextBox22.Text = "Only Enabled Act! Users (Checked) users may be used with this option"
        Me.TextBox22.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtFormContactFieldID
        '
        Me.txtFormContactFieldID.Location = New System.Drawing.Point(699, 72)
        Me.txtFormContactFieldID.Name = "txtFormContactFieldID"
        Me.txtFormContactFieldID.Size = New System.Drawing.Size(123, 38)
        Me.txtFormContactFieldID.TabIndex = 324
        Me.txtFormContactFieldID.Visible = False
        '
        'ListFormContactFieldListMatch
        '
        Me.ListFormContactFieldListMatch.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListFormContactFieldListMatch.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader33, Me.ColumnHeader34, Me.ColumnHeader35, Me.ColumnHeader38, Me.ColumnHeader39})
        Me.ListFormContactFieldListMatch.ContextMenuStrip = Me.mnuFormPostFieldsToCompare
        Me.ListFormContactFieldListMatch.FullRowSelect = True
        Me.ListFormContactFieldListMatch.HideSelection = False
        Me.ListFormContactFieldListMatch.Location = New System.Drawing.Point(18, 134)
        Me.ListFormContactFieldListMatch.Name = "ListFormContactFieldListMatch"
        Me.ListFormContactFieldListMatch.Size = New System.Drawing.Size(1537, 409)
        Me.ListFormContactFieldListMatch.TabIndex = 323
        Me.ListFormContactFieldListMatch.UseCompatibleStateImageBehavior = False
        Me.ListFormContactFieldListMatch.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader33
        '
        Me.ColumnHeader33.Text = "Op1"
        Me.ColumnHeader33.Width = 39
        '
        'ColumnHeader34
        '
        Me.ColumnHeader34.Text = "Value"
        Me.ColumnHeader34.Width = 127
        '
        'ColumnHeader35
        '
        Me.ColumnHeader35.Text = "Op2"
        Me.ColumnHeader35.Width = 45
        '
        'ColumnHeader38
        '
        Me.ColumnHeader38.Text = "Value"
        Me.ColumnHeader38.Width = 115
        '
        'ColumnHeader39
        '
        Me.ColumnHeader39.Text = "Destination User"
        Me.ColumnHeader39.Width = 180
        '
        'mnuFormPostFieldsToCompare
        '
        Me.mnuFormPostFieldsToCompare.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.mnuFormPostFieldsToCompare.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddToolStripMenuItem, Me.EditToolStripMenuItem, Me.ToolStripMenuItem5, Me.DeleteToolStripMenuItem, Me.ToolStripMenuItem6, Me.ExportToolStripMenuItem, Me.ImportToolStripMenuItem})
        Me.mnuFormPostFieldsToCompare.Name = "mnuFormPostFieldsToCompare"
        Me.mnuFormPostFieldsToCompare.Size = New System.Drawing.Size(216, 256)
        '
        'AddToolStripMenuItem
        '
        Me.AddToolStripMenuItem.Name = "AddToolStripMenuItem"
        Me.AddToolStripMenuItem.Size = New System.Drawing.Size(215, 48)
        Me.AddToolStripMenuItem.Text = "Add"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(215, 48)
        Me.EditToolStripMenuItem.Text = "Edit"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(212, 6)
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteToolStripMenuItem.Size = New System.Drawing.Size(215, 48)
        Me.DeleteToolStripMenuItem.Text = "Delete"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(212, 6)
        '
        'ExportToolStripMenuItem
        '
        Me.ExportToolStripMenuItem.Name = "ExportToolStripMenuItem"
        Me.ExportToolStripMenuItem.Size = New System.Drawing.Size(215, 48)
        Me.ExportToolStripMenuItem.Text = "Export ..."
        '
        'ImportToolStripMenuItem
        '
        Me.ImportToolStripMenuItem.Name = "ImportToolStripMenuItem"
        Me.ImportToolStripMenuItem.Size = New System.Drawing.Size(215, 48)
        Me.ImportToolStripMenuItem.Text = "Import ..."
        '
        'Label91
        '
        Me.Label91.AutoSize = True
        Me.Label91.Location = New System.Drawing.Point(16, 23)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(177, 32)
        Me.Label91.TabIndex = 322
        Me.Label91.Text = "Contact Field"
        '
        'ComboFormPostActField
        '
        Me.ComboFormPostActField.FormattingEnabled = True
        Me.ComboFormPostActField.Location = New System.Drawing.Point(23, 72)
        Me.ComboFormPostActField.Name = "ComboFormPostActField"
        Me.ComboFormPostActField.Size = New System.Drawing.Size(661, 40)
        Me.ComboFormPostActField.TabIndex = 321
        '
        'ComboFormParsePostActionOwnership
        '
        Me.ComboFormParsePostActionOwnership.FormattingEnabled = True
        Me.ComboFormParsePostActionOwnership.Items.AddRange(New Object() {"Email Record Manager", "Round Robin", "By Contact Field Value", "Act! Login Username"})
        Me.ComboFormParsePostActionOwnership.Location = New System.Drawing.Point(47, 59)
        Me.ComboFormParsePostActionOwnership.Name = "ComboFormParsePostActionOwnership"
        Me.ComboFormParsePostActionOwnership.Size = New System.Drawing.Size(509, 40)
        Me.ComboFormParsePostActionOwnership.TabIndex = 327
        '
        'Label90
        '
        Me.Label90.AutoSize = True
        Me.Label90.Location = New System.Drawing.Point(18, 10)
        Me.Label90.Name = "Label90"
        Me.Label90.Size = New System.Drawing.Size(475, 32)
        Me.Label90.TabIndex = 319
        Me.Label90.Text = "Ownership/""Scheduled With"" Strategy"
        '
        'TabPage46
        '
        Me.TabPage46.Controls.Add(Me.grpParseActivityUpdate)
        Me.TabPage46.Controls.Add(Me.chkformAttachScheduleActivity)
        Me.TabPage46.Location = New System.Drawing.Point(10, 49)
        Me.TabPage46.Name = "TabPage46"
        Me.TabPage46.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage46.Size = New System.Drawing.Size(2146, 845)
        Me.TabPage46.TabIndex = 1
        Me.TabPage46.Text = "Update/Email Attach Contact"
        Me.TabPage46.UseVisualStyleBackColor = True
        '
        'grpParseActivityUpdate
        '
        Me.grpParseActivityUpdate.Controls.Add(Me.lblFormActivityUpdateOffset)
        Me.grpParseActivityUpdate.Controls.Add(Me.Label167)
        Me.grpParseActivityUpdate.Controls.Add(Me.ComboFormParseActivityStartDateUpdateOptions)
        Me.grpParseActivityUpdate.Controls.Add(Me.txtParseActivityUpdateEndDateHoursAdd)
        Me.grpParseActivityUpdate.Controls.Add(Me.Label166)
        Me.grpParseActivityUpdate.Controls.Add(Me.txtParseActivityUpdateOffset)
        Me.grpParseActivityUpdate.Controls.Add(Me.Label159)
        Me.grpParseActivityUpdate.Controls.Add(Me.ComboParsePriority_UpdateContact)
        Me.grpParseActivityUpdate.Controls.Add(Me.Label162)
        Me.grpParseActivityUpdate.Controls.Add(Me.Label164)
        Me.grpParseActivityUpdate.Controls.Add(Me.chkParseActivityUpdate_Alarm)
        Me.grpParseActivityUpdate.Controls.Add(Me.txtParseDetails_UpdateContact)
        Me.grpParseActivityUpdate.Controls.Add(Me.Label195)
        Me.grpParseActivityUpdate.Controls.Add(Me.ComboformUpdateActivityType)
        Me.grpParseActivityUpdate.Controls.Add(Me.txtformAttachRegarding)
        Me.grpParseActivityUpdate.Controls.Add(Me.lblformAttachRegarding)
        Me.grpParseActivityUpdate.Controls.Add(Me.lblformAttachActivityType)
        Me.grpParseActivityUpdate.Enabled = False
        Me.grpParseActivityUpdate.Location = New System.Drawing.Point(34, 88)
        Me.grpParseActivityUpdate.Name = "grpParseActivityUpdate"
        Me.grpParseActivityUpdate.Size = New System.Drawing.Size(2103, 708)
        Me.grpParseActivityUpdate.TabIndex = 447
        Me.grpParseActivityUpdate.TabStop = False
        Me.grpParseActivityUpdate.Text = "Update Contact Activity Settings"
        '
        'lblFormActivityUpdateOffset
        '
        Me.lblFormActivityUpdateOffset.AutoSize = True
        Me.lblFormActivityUpdateOffset.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFormActivityUpdateOffset.Location = New System.Drawing.Point(1279, 127)
        Me.lblFormActivityUpdateOffset.Name = "lblFormActivityUpdateOffset"
        Me.lblFormActivityUpdateOffset.Size = New System.Drawing.Size(87, 32)
        Me.lblFormActivityUpdateOffset.TabIndex = 502
        Me.lblFormActivityUpdateOffset.Text = "Offset"
        '
        'Label167
        '
        Me.Label167.AutoSize = True
        Me.Label167.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label167.Location = New System.Drawing.Point(317, 194)
        Me.Label167.Name = "Label167"
        Me.Label167.Size = New System.Drawing.Size(341, 32)
        Me.Label167.TabIndex = 494
        Me.Label167.Text = "Hours Added to Start Date"
        '
        'ComboFormParseActivityStartDateUpdateOptions
        '
        Me.ComboFormParseActivityStartDateUpdateOptions.FormattingEnabled = True
        Me.ComboFormParseActivityStartDateUpdateOptions.Items.AddRange(New Object() {"Email Sent On Date", "Email Processing Date", "Email Sent On Date + Offset (hours)", "Email Processing Date + Offset (hours)", "Label in Submission Form Email"})
        Me.ComboFormParseActivityStartDateUpdateOptions.Location = New System.Drawing.Point(317, 119)
        Me.ComboFormParseActivityStartDateUpdateOptions.Name = "ComboFormParseActivityStartDateUpdateOptions"
        Me.ComboFormParseActivityStartDateUpdateOptions.Size = New System.Drawing.Size(949, 40)
        Me.ComboFormParseActivityStartDateUpdateOptions.TabIndex = 493
        '
        'txtParseActivityUpdateEndDateHoursAdd
        '
        Me.txtParseActivityUpdateEndDateHoursAdd.Location = New System.Drawing.Point(744, 186)
        Me.txtParseActivityUpdateEndDateHoursAdd.Name = "txtParseActivityUpdateEndDateHoursAdd"
        Me.txtParseActivityUpdateEndDateHoursAdd.Size = New System.Drawing.Size(135, 38)
        Me.txtParseActivityUpdateEndDateHoursAdd.TabIndex = 492
        '
        'Label166
        '
        Me.Label166.AutoSize = True
        Me.Label166.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label166.Location = New System.Drawing.Point(57, 194)
        Me.Label166.Name = "Label166"
        Me.Label166.Size = New System.Drawing.Size(132, 32)
        Me.Label166.TabIndex = 491
        Me.Label166.Text = "End Date"
        '
        'txtParseActivityUpdateOffset
        '
        Me.txtParseActivityUpdateOffset.Location = New System.Drawing.Point(1391, 119)
        Me.txtParseActivityUpdateOffset.Name = "txtParseActivityUpdateOffset"
        Me.txtParseActivityUpdateOffset.Size = New System.Drawing.Size(289, 38)
        Me.txtParseActivityUpdateOffset.TabIndex = 490
        '
        'Label159
        '
        Me.Label159.AutoSize = True
        Me.Label159.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label159.Location = New System.Drawing.Point(57, 119)
        Me.Label159.Name = "Label159"
        Me.Label159.Size = New System.Drawing.Size(140, 32)
        Me.Label159.TabIndex = 489
        Me.Label159.Text = "Start Date"
        '
        'ComboParsePriority_UpdateContact
        '
        Me.ComboParsePriority_UpdateContact.FormattingEnabled = True
        Me.ComboParsePriority_UpdateContact.Items.AddRange(New Object() {"High", "Medium-High", "Medium", "Medium-Low", "Low"})
        Me.ComboParsePriority_UpdateContact.Location = New System.Drawing.Point(317, 558)
        Me.ComboParsePriority_UpdateContact.Name = "ComboParsePriority_UpdateContact"
        Me.ComboParsePriority_UpdateContact.Size = New System.Drawing.Size(481, 40)
        Me.ComboParsePriority_UpdateContact.TabIndex = 483
        '
        'Label162
        '
        Me.Label162.AutoSize = True
        Me.Label162.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label162.Location = New System.Drawing.Point(57, 576)
        Me.Label162.Name = "Label162"
        Me.Label162.Size = New System.Drawing.Size(100, 32)
        Me.Label162.TabIndex = 484
        Me.Label162.Text = "Priority"
        '
        'Label164
        '
        Me.Label164.AutoSize = True
        Me.Label164.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label164.Location = New System.Drawing.Point(57, 641)
        Me.Label164.Name = "Label164"
        Me.Label164.Size = New System.Drawing.Size(152, 32)
        Me.Label164.TabIndex = 485
        Me.Label164.Text = "Ring Alarm"
        '
        'chkParseActivityUpdate_Alarm
        '
        Me.chkParseActivityUpdate_Alarm.AutoSize = True
        Me.chkParseActivityUpdate_Alarm.Location = New System.Drawing.Point(317, 638)
        Me.chkParseActivityUpdate_Alarm.Name = "chkParseActivityUpdate_Alarm"
        Me.chkParseActivityUpdate_Alarm.Size = New System.Drawing.Size(214, 36)
        Me.chkParseActivityUpdate_Alarm.TabIndex = 486
        Me.chkParseActivityUpdate_Alarm.Text = "Enable Alarm"
        Me.chkParseActivityUpdate_Alarm.UseVisualStyleBackColor = True
        '
        'txtParseDetails_UpdateContact
        '
        Me.txtParseDetails_UpdateContact.Location = New System.Drawing.Point(317, 307)
        Me.txtParseDetails_UpdateContact.Multiline = True
        Me.txtParseDetails_UpdateContact.Name = "txtParseDetails_UpdateContact"
        Me.txtParseDetails_UpdateContact.Size = New System.Drawing.Size(1363, 212)
        Me.txtParseDetails_UpdateContact.TabIndex = 488
        '
        'Label195
        '
        Me.Label195.AutoSize = True
        Me.Label195.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label195.Location = New System.Drawing.Point(57, 305)
        Me.Label195.Name = "Label195"
        Me.Label195.Size = New System.Drawing.Size(99, 32)
        Me.Label195.TabIndex = 487
        Me.Label195.Text = "Details"
        '
        'ComboformUpdateActivityType
        '
        Me.ComboformUpdateActivityType.FormattingEnabled = True
        Me.ComboformUpdateActivityType.Items.AddRange(New Object() {"<None>", "Schedule an Activity", "Create an Opportunity"})
        Me.ComboformUpdateActivityType.Location = New System.Drawing.Point(317, 41)
        Me.ComboformUpdateActivityType.Name = "ComboformUpdateActivityType"
        Me.ComboformUpdateActivityType.Size = New System.Drawing.Size(1363, 40)
        Me.ComboformUpdateActivityType.TabIndex = 330
        '
        'txtformAttachRegarding
        '
        Me.txtformAttachRegarding.Location = New System.Drawing.Point(317, 245)
        Me.txtformAttachRegarding.Name = "txtformAttachRegarding"
        Me.txtformAttachRegarding.Size = New System.Drawing.Size(1363, 38)
        Me.txtformAttachRegarding.TabIndex = 332
        '
        'lblformAttachRegarding
        '
        Me.lblformAttachRegarding.AutoSize = True
        Me.lblformAttachRegarding.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblformAttachRegarding.Location = New System.Drawing.Point(57, 243)
        Me.lblformAttachRegarding.Name = "lblformAttachRegarding"
        Me.lblformAttachRegarding.Size = New System.Drawing.Size(144, 32)
        Me.lblformAttachRegarding.TabIndex = 323
        Me.lblformAttachRegarding.Text = "Regarding"
        '
        'lblformAttachActivityType
        '
        Me.lblformAttachActivityType.AutoSize = True
        Me.lblformAttachActivityType.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblformAttachActivityType.Location = New System.Drawing.Point(57, 54)
        Me.lblformAttachActivityType.Name = "lblformAttachActivityType"
        Me.lblformAttachActivityType.Size = New System.Drawing.Size(167, 32)
        Me.lblformAttachActivityType.TabIndex = 325
        Me.lblformAttachActivityType.Text = "Activity Type"
        '
        'chkformAttachScheduleActivity
        '
        Me.chkformAttachScheduleActivity.AutoSize = True
        Me.chkformAttachScheduleActivity.Checked = True
        Me.chkformAttachScheduleActivity.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkformAttachScheduleActivity.Location = New System.Drawing.Point(34, 31)
        Me.chkformAttachScheduleActivity.Name = "chkformAttachScheduleActivity"
        Me.chkformAttachScheduleActivity.Size = New System.Drawing.Size(298, 36)
        Me.chkformAttachScheduleActivity.TabIndex = 329
        Me.chkformAttachScheduleActivity.Text = "Schedule an Activity"
        Me.chkformAttachScheduleActivity.UseVisualStyleBackColor = True
        '
        'TabPage51
        '
        Me.TabPage51.Controls.Add(Me.grpParseSetEmailCategories)
        Me.TabPage51.Location = New System.Drawing.Point(10, 49)
        Me.TabPage51.Name = "TabPage51"
        Me.TabPage51.Size = New System.Drawing.Size(2146, 845)
        Me.TabPage51.TabIndex = 2
        Me.TabPage51.Text = "Categories"
        Me.TabPage51.UseVisualStyleBackColor = True
        '
        'grpParseSetEmailCategories
        '
        Me.grpParseSetEmailCategories.Controls.Add(Me.lblFormCategoriesDup)
        Me.grpParseSetEmailCategories.Controls.Add(Me.lblFormCategoriesSched)
        Me.grpParseSetEmailCategories.Controls.Add(Me.chkCategoriesAddByFormParse)
        Me.grpParseSetEmailCategories.Controls.Add(Me.lblFormCategoriesContactActions)
        Me.grpParseSetEmailCategories.Controls.Add(Me.txtCategoriesAddByFormParse)
        Me.grpParseSetEmailCategories.Controls.Add(Me.txtCategoriesFormParseScheduledActivity)
        Me.grpParseSetEmailCategories.Controls.Add(Me.lblFormParseCategory)
        Me.grpParseSetEmailCategories.Controls.Add(Me.lblFormCategoriesSchedActiv)
        Me.grpParseSetEmailCategories.Controls.Add(Me.txtCategoryFormParseNewContact)
        Me.grpParseSetEmailCategories.Controls.Add(Me.txtCategoriesFormParseScheduledOpportunity)
        Me.grpParseSetEmailCategories.Controls.Add(Me.lblFormCategoriesContactUpdate)
        Me.grpParseSetEmailCategories.Controls.Add(Me.lblFormCategoriesSchedOpp)
        Me.grpParseSetEmailCategories.Controls.Add(Me.txtCategoryFormParseDoNothing)
        Me.grpParseSetEmailCategories.Controls.Add(Me.lblFormCategoriesNewContact)
        Me.grpParseSetEmailCategories.Controls.Add(Me.txtCategoryFormParseContactUpdate)
        Me.grpParseSetEmailCategories.Location = New System.Drawing.Point(34, 34)
        Me.grpParseSetEmailCategories.Name = "grpParseSetEmailCategories"
        Me.grpParseSetEmailCategories.Size = New System.Drawing.Size(1560, 715)
        Me.grpParseSetEmailCategories.TabIndex = 340
        Me.grpParseSetEmailCategories.TabStop = False
        Me.grpParseSetEmailCategories.Text = "Set Email Categories"
        '
        'lblFormCategoriesDup
        '
        Me.lblFormCategoriesDup.AutoSize = True
        Me.lblFormCategoriesDup.Location = New System.Drawing.Point(177, 313)
        Me.lblFormCategoriesDup.Name = "lblFormCategoriesDup"
        Me.lblFormCategoriesDup.Size = New System.Drawing.Size(281, 32)
        Me.lblFormCategoriesDup.TabIndex = 297
        Me.lblFormCategoriesDup.Text = "Duplicate Do Nothing "
        '
        'lblFormCategoriesSched
        '
        Me.lblFormCategoriesSched.AutoSize = True
        Me.lblFormCategoriesSched.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFormCategoriesSched.Location = New System.Drawing.Point(138, 367)
        Me.lblFormCategoriesSched.Name = "lblFormCategoriesSched"
        Me.lblFormCategoriesSched.Size = New System.Drawing.Size(253, 32)
        Me.lblFormCategoriesSched.TabIndex = 305
        Me.lblFormCategoriesSched.Text = "Scheduling Actions"
        '
        'chkCategoriesAddByFormParse
        '
        Me.chkCategoriesAddByFormParse.AutoSize = True
        Me.chkCategoriesAddByFormParse.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCategoriesAddByFormParse.Location = New System.Drawing.Point(39, 59)
        Me.chkCategoriesAddByFormParse.Name = "chkCategoriesAddByFormParse"
        Me.chkCategoriesAddByFormParse.Size = New System.Drawing.Size(680, 37)
        Me.chkCategoriesAddByFormParse.TabIndex = 333
        Me.chkCategoriesAddByFormParse.Text = "Add Form Parse Match Categories (only Inbox)"
        Me.chkCategoriesAddByFormParse.UseVisualStyleBackColor = True
        '
        'lblFormCategoriesContactActions
        '
        Me.lblFormCategoriesContactActions.AutoSize = True
        Me.lblFormCategoriesContactActions.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFormCategoriesContactActions.Location = New System.Drawing.Point(138, 160)
        Me.lblFormCategoriesContactActions.Name = "lblFormCategoriesContactActions"
        Me.lblFormCategoriesContactActions.Size = New System.Drawing.Size(209, 32)
        Me.lblFormCategoriesContactActions.TabIndex = 304
        Me.lblFormCategoriesContactActions.Text = "Contact Actions"
        '
        'txtCategoriesAddByFormParse
        '
        Me.txtCategoriesAddByFormParse.Location = New System.Drawing.Point(556, 103)
        Me.txtCategoriesAddByFormParse.Name = "txtCategoriesAddByFormParse"
        Me.txtCategoriesAddByFormParse.Size = New System.Drawing.Size(414, 38)
        Me.txtCategoriesAddByFormParse.TabIndex = 334
        '
        'txtCategoriesFormParseScheduledActivity
        '
        Me.txtCategoriesFormParseScheduledActivity.Location = New System.Drawing.Point(556, 408)
        Me.txtCategoriesFormParseScheduledActivity.Name = "txtCategoriesFormParseScheduledActivity"
        Me.txtCategoriesFormParseScheduledActivity.Size = New System.Drawing.Size(414, 38)
        Me.txtCategoriesFormParseScheduledActivity.TabIndex = 338
        '
        'lblFormParseCategory
        '
        Me.lblFormParseCategory.AutoSize = True
        Me.lblFormParseCategory.Location = New System.Drawing.Point(104, 111)
        Me.lblFormParseCategory.Name = "lblFormParseCategory"
        Me.lblFormParseCategory.Size = New System.Drawing.Size(275, 32)
        Me.lblFormParseCategory.TabIndex = 293
        Me.lblFormParseCategory.Text = "Form Parse Category"
        '
        'lblFormCategoriesSchedActiv
        '
        Me.lblFormCategoriesSchedActiv.AutoSize = True
        Me.lblFormCategoriesSchedActiv.Location = New System.Drawing.Point(177, 416)
        Me.lblFormCategoriesSchedActiv.Name = "lblFormCategoriesSchedActiv"
        Me.lblFormCategoriesSchedActiv.Size = New System.Drawing.Size(237, 32)
        Me.lblFormCategoriesSchedActiv.TabIndex = 302
        Me.lblFormCategoriesSchedActiv.Text = "Scheduled Activity"
        '
        'txtCategoryFormParseNewContact
        '
        Me.txtCategoryFormParseNewContact.Location = New System.Drawing.Point(556, 186)
        Me.txtCategoryFormParseNewContact.Name = "txtCategoryFormParseNewContact"
        Me.txtCategoryFormParseNewContact.Size = New System.Drawing.Size(414, 38)
        Me.txtCategoryFormParseNewContact.TabIndex = 335
        '
        'txtCategoriesFormParseScheduledOpportunity
        '
        Me.txtCategoriesFormParseScheduledOpportunity.Location = New System.Drawing.Point(556, 470)
        Me.txtCategoriesFormParseScheduledOpportunity.Name = "txtCategoriesFormParseScheduledOpportunity"
        Me.txtCategoriesFormParseScheduledOpportunity.Size = New System.Drawing.Size(414, 38)
        Me.txtCategoriesFormParseScheduledOpportunity.TabIndex = 339
        '
        'lblFormCategoriesContactUpdate
        '
        Me.lblFormCategoriesContactUpdate.AutoSize = True
        Me.lblFormCategoriesContactUpdate.Location = New System.Drawing.Point(177, 258)
        Me.lblFormCategoriesContactUpdate.Name = "lblFormCategoriesContactUpdate"
        Me.lblFormCategoriesContactUpdate.Size = New System.Drawing.Size(205, 32)
        Me.lblFormCategoriesContactUpdate.TabIndex = 295
        Me.lblFormCategoriesContactUpdate.Text = "Contact Update"
        '
        'lblFormCategoriesSchedOpp
        '
        Me.lblFormCategoriesSchedOpp.AutoSize = True
        Me.lblFormCategoriesSchedOpp.Location = New System.Drawing.Point(177, 478)
        Me.lblFormCategoriesSchedOpp.Name = "lblFormCategoriesSchedOpp"
        Me.lblFormCategoriesSchedOpp.Size = New System.Drawing.Size(292, 32)
        Me.lblFormCategoriesSchedOpp.TabIndex = 300
        Me.lblFormCategoriesSchedOpp.Text = "Scheduled Opportunity"
        '
        'txtCategoryFormParseDoNothing
        '
        Me.txtCategoryFormParseDoNothing.Location = New System.Drawing.Point(556, 305)
        Me.txtCategoryFormParseDoNothing.Name = "txtCategoryFormParseDoNothing"
        Me.txtCategoryFormParseDoNothing.Size = New System.Drawing.Size(414, 38)
        Me.txtCategoryFormParseDoNothing.TabIndex = 337
        '
        'lblFormCategoriesNewContact
        '
        Me.lblFormCategoriesNewContact.AutoSize = True
        Me.lblFormCategoriesNewContact.Location = New System.Drawing.Point(177, 199)
        Me.lblFormCategoriesNewContact.Name = "lblFormCategoriesNewContact"
        Me.lblFormCategoriesNewContact.Size = New System.Drawing.Size(171, 32)
        Me.lblFormCategoriesNewContact.TabIndex = 299
        Me.lblFormCategoriesNewContact.Text = "New Contact"
        '
        'txtCategoryFormParseContactUpdate
        '
        Me.txtCategoryFormParseContactUpdate.Location = New System.Drawing.Point(556, 243)
        Me.txtCategoryFormParseContactUpdate.Name = "txtCategoryFormParseContactUpdate"
        Me.txtCategoryFormParseContactUpdate.Size = New System.Drawing.Size(414, 38)
        Me.txtCategoryFormParseContactUpdate.TabIndex = 336
        '
        'TabPage31
        '
        Me.TabPage31.Controls.Add(Me.Button59)
        Me.TabPage31.Controls.Add(Me.Button31)
        Me.TabPage31.Controls.Add(Me.Button30)
        Me.TabPage31.Location = New System.Drawing.Point(10, 49)
        Me.TabPage31.Name = "TabPage31"
        Me.TabPage31.Size = New System.Drawing.Size(2120, 879)
        Me.TabPage31.TabIndex = 4
        Me.TabPage31.Text = "Tools"
        Me.TabPage31.UseVisualStyleBackColor = True
        '
        'Button59
        '
        Me.Button59.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button59.Location = New System.Drawing.Point(91, 235)
        Me.Button59.Name = "Button59"
        Me.Button59.Size = New System.Drawing.Size(588, 85)
        Me.Button59.TabIndex = 243
        Me.Button59.Text = "Integration Report"
        Me.Button59.UseVisualStyleBackColor = True
        '
        'Button31
        '
        Me.Button31.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button31.Location = New System.Drawing.Point(91, 137)
        Me.Button31.Name = "Button31"
        Me.Button31.Size = New System.Drawing.Size(588, 85)
        Me.Button31.TabIndex = 1
        Me.Button31.Text = "Sent Items Viewer"
        Me.Button31.UseVisualStyleBackColor = True
        '
        'Button30
        '
        Me.Button30.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button30.Location = New System.Drawing.Point(91, 41)
        Me.Button30.Name = "Button30"
        Me.Button30.Size = New System.Drawing.Size(588, 83)
        Me.Button30.TabIndex = 0
        Me.Button30.Text = "Inbox Viewer"
        Me.Button30.UseVisualStyleBackColor = True
        '
        'TabPage9
        '
        Me.TabPage9.Controls.Add(Me.Label25)
        Me.TabPage9.Controls.Add(Me.txtUserNotes)
        Me.TabPage9.Location = New System.Drawing.Point(10, 49)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Size = New System.Drawing.Size(2465, 1093)
        Me.TabPage9.TabIndex = 8
        Me.TabPage9.Text = "Notes"
        Me.TabPage9.UseVisualStyleBackColor = True
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(8, 8)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(806, 32)
        Me.Label25.TabIndex = 3
        Me.Label25.Text = "User Notes (use this space to enter your own regarding this user)"
        '
        'txtUserNotes
        '
        Me.txtUserNotes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUserNotes.Location = New System.Drawing.Point(3, 49)
        Me.txtUserNotes.Multiline = True
        Me.txtUserNotes.Name = "txtUserNotes"
        Me.txtUserNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtUserNotes.Size = New System.Drawing.Size(2111, 858)
        Me.txtUserNotes.TabIndex = 2
        '
        'ListUsers
        '
        Me.ListUsers.CheckBoxes = True
        Me.ListUsers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader7})
        Me.ListUsers.FullRowSelect = True
        Me.ListUsers.HideSelection = False
        Me.ListUsers.Location = New System.Drawing.Point(8, 8)
        Me.ListUsers.MultiSelect = False
        Me.ListUsers.Name = "ListUsers"
        Me.ListUsers.Size = New System.Drawing.Size(512, 1152)
        Me.ListUsers.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.ListUsers.TabIndex = 0
        Me.ListUsers.UseCompatibleStateImageBehavior = False
        Me.ListUsers.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Act! Username"
        Me.ColumnHeader7.Width = 184
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.TabControl2)
        Me.TabPage2.Location = New System.Drawing.Point(10, 28)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(3043, 1225)
        Me.TabPage2.TabIndex = 6
        Me.TabPage2.Text = "General Settings"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage6)
        Me.TabControl2.Controls.Add(Me.TabPage7)
        Me.TabControl2.Controls.Add(Me.TabPage8)
        Me.TabControl2.Controls.Add(Me.TabPage21)
        Me.TabControl2.Controls.Add(Me.TabPage23)
        Me.TabControl2.Controls.Add(Me.TabPage24)
        Me.TabControl2.Controls.Add(Me.TabPage25)
        Me.TabControl2.Controls.Add(Me.TabPage15)
        Me.TabControl2.Controls.Add(Me.TabPage11)
        Me.TabControl2.Controls.Add(Me.TabPage33)
        Me.TabControl2.Location = New System.Drawing.Point(21, 8)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(2738, 1129)
        Me.TabControl2.TabIndex = 0
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.Label131)
        Me.TabPage6.Controls.Add(Me.TextBox1)
        Me.TabPage6.Controls.Add(Me.chkEnablePhoto)
        Me.TabPage6.Controls.Add(Me.ShowFieldMap)
        Me.TabPage6.Controls.Add(Me.ListFieldsToConvert)
        Me.TabPage6.Controls.Add(Me.ListNewOutlookFields)
        Me.TabPage6.Controls.Add(Me.AddProperty)
        Me.TabPage6.Controls.Add(Me.RemoveProperty)
        Me.TabPage6.Controls.Add(Me.RetrieveProperty)
        Me.TabPage6.Controls.Add(Me.ResetFieldList)
        Me.TabPage6.Controls.Add(Me.AddOutlookField)
        Me.TabPage6.Controls.Add(Me.UnsetACTFieldMatch)
        Me.TabPage6.Location = New System.Drawing.Point(10, 49)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(2718, 1070)
        Me.TabPage6.TabIndex = 0
        Me.TabPage6.Text = "Field Mapping"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'Label131
        '
        Me.Label131.AutoSize = True
        Me.Label131.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label131.Location = New System.Drawing.Point(8, 13)
        Me.Label131.Name = "Label131"
        Me.Label131.Size = New System.Drawing.Size(734, 33)
        Me.Label131.TabIndex = 246
        Me.Label131.Text = "Note: All Address Mapping is done in the Address Tab"
        '
        'TextBox1
        '
        Me.TextBox1.AcceptsReturn = True
        Me.TextBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBox1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.ForeColor = System.Drawing.Color.White
        Me.TextBox1.Location = New System.Drawing.Point(1635, 622)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(1001, 186)
        Me.TextBox1.TabIndex = 245
        Me.TextBox1.Text = "Any modification to the field mapping only gets applied when the contacts get upd" & _
    "ated. It is suggested that a Force Overwrite with Act! Dominant be run if the ma" & _
    "p is modified since the original sync."
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chkEnablePhoto
        '
        Me.chkEnablePhoto.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkEnablePhoto.AutoSize = True
        Me.chkEnablePhoto.Location = New System.Drawing.Point(1659, 581)
        Me.chkEnablePhoto.Name = "chkEnablePhoto"
        Me.chkEnablePhoto.Size = New System.Drawing.Size(322, 36)
        Me.chkEnablePhoto.TabIndex = 244
        Me.chkEnablePhoto.Text = "Enable Photo Transfer"
        Me.chkEnablePhoto.UseVisualStyleBackColor = True
        '
        'ShowFieldMap
        '
        Me.ShowFieldMap.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ShowFieldMap.Image = CType(resources.GetObject("ShowFieldMap.Image"), System.Drawing.Image)
        Me.ShowFieldMap.Location = New System.Drawing.Point(1513, 8)
        Me.ShowFieldMap.Name = "ShowFieldMap"
        Me.ShowFieldMap.Size = New System.Drawing.Size(109, 59)
        Me.ShowFieldMap.TabIndex = 100
        Me.ToolTip1.SetToolTip(Me.ShowFieldMap, "Display Field Matching for Export")
        Me.ShowFieldMap.UseVisualStyleBackColor = True
        '
        'ListFieldsToConvert
        '
        Me.ListFieldsToConvert.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader31})
        Me.ListFieldsToConvert.ContextMenuStrip = Me.mnuFieldMappingRightClick
        Me.ListFieldsToConvert.FullRowSelect = True
        Me.ListFieldsToConvert.HideSelection = False
        Me.ListFieldsToConvert.Location = New System.Drawing.Point(10, 57)
    End Sub

End Class
