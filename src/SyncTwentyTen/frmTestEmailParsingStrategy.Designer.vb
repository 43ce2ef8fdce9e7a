<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmTestEmailParsingStrategy
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.txtEmailSample = New System.Windows.Forms.TextBox()
        Me.mnuActField = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContactFieldsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpportunityFieldsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtParseResult = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.lblActivityCreationStatus = New System.Windows.Forms.Label()
        Me.lblOpportunityCreationStatus = New System.Windows.Forms.Label()
        Me.lblParseActivityCreationUpdateContact = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ListEmails = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.mnuCopyOption = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CopySubjectLineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyEmailFromToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyEmailToToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.DateFilter = New System.Windows.Forms.DateTimePicker()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.btnStopEmailListing = New System.Windows.Forms.Button()
        Me.ComboEmailMatchField = New System.Windows.Forms.ComboBox()
        Me.Label165 = New System.Windows.Forms.Label()
        Me.txtSubjectLineMatch = New System.Windows.Forms.TextBox()
        Me.Label136 = New System.Windows.Forms.Label()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.mnuActField.SuspendLayout()
        Me.mnuCopyOption.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtEmailSample
        '
        Me.txtEmailSample.ContextMenuStrip = Me.mnuActField
        Me.txtEmailSample.Location = New System.Drawing.Point(6, 234)
        Me.txtEmailSample.Multiline = True
        Me.txtEmailSample.Name = "txtEmailSample"
        Me.txtEmailSample.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtEmailSample.Size = New System.Drawing.Size(598, 347)
        Me.txtEmailSample.TabIndex = 0
        '
        'mnuActField
        '
        Me.mnuActField.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContactFieldsToolStripMenuItem, Me.OpportunityFieldsToolStripMenuItem})
        Me.mnuActField.Name = "mnuActField"
        Me.mnuActField.Size = New System.Drawing.Size(173, 48)
        '
        'ContactFieldsToolStripMenuItem
        '
        Me.ContactFieldsToolStripMenuItem.Name = "ContactFieldsToolStripMenuItem"
        Me.ContactFieldsToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.ContactFieldsToolStripMenuItem.Text = "Contact Fields"
        '
        'OpportunityFieldsToolStripMenuItem
        '
        Me.OpportunityFieldsToolStripMenuItem.Name = "OpportunityFieldsToolStripMenuItem"
        Me.OpportunityFieldsToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.OpportunityFieldsToolStripMenuItem.Text = "Opportunity Fields"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 218)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(121, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Email Sample Body Text"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(725, 218)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(42, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Results"
        '
        'txtParseResult
        '
        Me.txtParseResult.Location = New System.Drawing.Point(728, 234)
        Me.txtParseResult.Multiline = True
        Me.txtParseResult.Name = "txtParseResult"
        Me.txtParseResult.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtParseResult.Size = New System.Drawing.Size(275, 347)
        Me.txtParseResult.TabIndex = 2
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(610, 312)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(112, 28)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "Test  Parsing >>>"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(945, 627)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(58, 28)
        Me.Button2.TabIndex = 5
        Me.Button2.Text = "Close"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'lblActivityCreationStatus
        '
        Me.lblActivityCreationStatus.AutoSize = True
        Me.lblActivityCreationStatus.Location = New System.Drawing.Point(12, 591)
        Me.lblActivityCreationStatus.Name = "lblActivityCreationStatus"
        Me.lblActivityCreationStatus.Size = New System.Drawing.Size(116, 13)
        Me.lblActivityCreationStatus.TabIndex = 6
        Me.lblActivityCreationStatus.Text = "Activity Creation Status"
        '
        'lblOpportunityCreationStatus
        '
        Me.lblOpportunityCreationStatus.AutoSize = True
        Me.lblOpportunityCreationStatus.Location = New System.Drawing.Point(12, 631)
        Me.lblOpportunityCreationStatus.Name = "lblOpportunityCreationStatus"
        Me.lblOpportunityCreationStatus.Size = New System.Drawing.Size(136, 13)
        Me.lblOpportunityCreationStatus.TabIndex = 7
        Me.lblOpportunityCreationStatus.Text = "Opportunity Creation Status"
        '
        'lblParseActivityCreationUpdateContact
        '
        Me.lblParseActivityCreationUpdateContact.AutoSize = True
        Me.lblParseActivityCreationUpdateContact.Location = New System.Drawing.Point(12, 611)
        Me.lblParseActivityCreationUpdateContact.Name = "lblParseActivityCreationUpdateContact"
        Me.lblParseActivityCreationUpdateContact.Size = New System.Drawing.Size(179, 13)
        Me.lblParseActivityCreationUpdateContact.TabIndex = 8
        Me.lblParseActivityCreationUpdateContact.Text = "Activity Creation For Contact Update"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(728, 587)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(167, 36)
        Me.Button3.TabIndex = 9
        Me.Button3.Tag = ""
        Me.Button3.Text = "Process Selected Email"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(33, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Inbox"
        '
        'ListEmails
        '
        Me.ListEmails.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.ListEmails.ContextMenuStrip = Me.mnuCopyOption
        Me.ListEmails.FullRowSelect = True
        Me.ListEmails.Location = New System.Drawing.Point(6, 30)
        Me.ListEmails.Name = "ListEmails"
        Me.ListEmails.Size = New System.Drawing.Size(997, 156)
        Me.ListEmails.TabIndex = 11
        Me.ListEmails.UseCompatibleStateImageBehavior = False
        Me.ListEmails.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Subject"
        Me.ColumnHeader1.Width = 353
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Received Date"
        Me.ColumnHeader2.Width = 111
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "From"
        Me.ColumnHeader3.Width = 216
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "To"
        Me.ColumnHeader4.Width = 149
        '
        'mnuCopyOption
        '
        Me.mnuCopyOption.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopySubjectLineToolStripMenuItem, Me.CopyEmailFromToolStripMenuItem, Me.CopyEmailToToolStripMenuItem})
        Me.mnuCopyOption.Name = "mnuCopyOption"
        Me.mnuCopyOption.Size = New System.Drawing.Size(212, 70)
        '
        'CopySubjectLineToolStripMenuItem
        '
        Me.CopySubjectLineToolStripMenuItem.Name = "CopySubjectLineToolStripMenuItem"
        Me.CopySubjectLineToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.CopySubjectLineToolStripMenuItem.Text = "Copy and Set Subject Line"
        '
        'CopyEmailFromToolStripMenuItem
        '
        Me.CopyEmailFromToolStripMenuItem.Name = "CopyEmailFromToolStripMenuItem"
        Me.CopyEmailFromToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.CopyEmailFromToolStripMenuItem.Text = "Copy and Set Email From"
        '
        'CopyEmailToToolStripMenuItem
        '
        Me.CopyEmailToToolStripMenuItem.Name = "CopyEmailToToolStripMenuItem"
        Me.CopyEmailToToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.CopyEmailToToolStripMenuItem.Text = "Copy and Set Email To"
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(6, 195)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(80, 21)
        Me.Button4.TabIndex = 12
        Me.Button4.Text = "Refresh"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'DateFilter
        '
        Me.DateFilter.Location = New System.Drawing.Point(178, 195)
        Me.DateFilter.Name = "DateFilter"
        Me.DateFilter.Size = New System.Drawing.Size(187, 20)
        Me.DateFilter.TabIndex = 13
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(92, 199)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 13)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "Date Filter Start"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 658)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1013, 22)
        Me.StatusStrip1.TabIndex = 15
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(998, 17)
        Me.ToolStripStatusLabel1.Spring = True
        '
        'btnStopEmailListing
        '
        Me.btnStopEmailListing.BackColor = System.Drawing.Color.DarkRed
        Me.btnStopEmailListing.ForeColor = System.Drawing.Color.White
        Me.btnStopEmailListing.Location = New System.Drawing.Point(864, 188)
        Me.btnStopEmailListing.Name = "btnStopEmailListing"
        Me.btnStopEmailListing.Size = New System.Drawing.Size(139, 34)
        Me.btnStopEmailListing.TabIndex = 16
        Me.btnStopEmailListing.Text = "Stop Email Listing"
        Me.btnStopEmailListing.UseVisualStyleBackColor = False
        Me.btnStopEmailListing.Visible = False
        '
        'ComboEmailMatchField
        '
        Me.ComboEmailMatchField.FormattingEnabled = True
        Me.ComboEmailMatchField.Items.AddRange(New Object() {"Subject", "Email From", "Email To"})
        Me.ComboEmailMatchField.Location = New System.Drawing.Point(437, 195)
        Me.ComboEmailMatchField.Name = "ComboEmailMatchField"
        Me.ComboEmailMatchField.Size = New System.Drawing.Size(102, 21)
        Me.ComboEmailMatchField.TabIndex = 284
        Me.ComboEmailMatchField.Text = "Subject"
        '
        'Label165
        '
        Me.Label165.AutoSize = True
        Me.Label165.Location = New System.Drawing.Point(379, 199)
        Me.Label165.Name = "Label165"
        Me.Label165.Size = New System.Drawing.Size(47, 13)
        Me.Label165.TabIndex = 283
        Me.Label165.Text = "Identifier"
        '
        'txtSubjectLineMatch
        '
        Me.txtSubjectLineMatch.AcceptsReturn = True
        Me.txtSubjectLineMatch.BackColor = System.Drawing.SystemColors.Window
        Me.txtSubjectLineMatch.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSubjectLineMatch.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSubjectLineMatch.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSubjectLineMatch.Location = New System.Drawing.Point(643, 195)
        Me.txtSubjectLineMatch.MaxLength = 0
        Me.txtSubjectLineMatch.Name = "txtSubjectLineMatch"
        Me.txtSubjectLineMatch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSubjectLineMatch.Size = New System.Drawing.Size(215, 20)
        Me.txtSubjectLineMatch.TabIndex = 285
        '
        'Label136
        '
        Me.Label136.BackColor = System.Drawing.Color.Transparent
        Me.Label136.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label136.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label136.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label136.Location = New System.Drawing.Point(545, 196)
        Me.Label136.Name = "Label136"
        Me.Label136.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label136.Size = New System.Drawing.Size(101, 19)
        Me.Label136.TabIndex = 286
        Me.Label136.Text = "ID Match String"
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(382, 599)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(189, 34)
        Me.Button5.TabIndex = 288
        Me.Button5.Text = "Online Video Tutorial"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'frmTestEmailParsingStrategy
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1013, 680)
        Me.ControlBox = False
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.txtSubjectLineMatch)
        Me.Controls.Add(Me.Label136)
        Me.Controls.Add(Me.ComboEmailMatchField)
        Me.Controls.Add(Me.Label165)
        Me.Controls.Add(Me.btnStopEmailListing)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.DateFilter)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.ListEmails)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.lblParseActivityCreationUpdateContact)
        Me.Controls.Add(Me.lblOpportunityCreationStatus)
        Me.Controls.Add(Me.lblActivityCreationStatus)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtParseResult)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtEmailSample)
        Me.Name = "frmTestEmailParsingStrategy"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Test Email Parsing Strategy"
        Me.mnuActField.ResumeLayout(False)
        Me.mnuCopyOption.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtEmailSample As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents txtParseResult As TextBox
    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents mnuActField As ContextMenuStrip
    Friend WithEvents lblActivityCreationStatus As Label
    Friend WithEvents lblOpportunityCreationStatus As Label
    Friend WithEvents lblParseActivityCreationUpdateContact As Label
    Friend WithEvents Button3 As Button
    Friend WithEvents Label3 As Label
    Friend WithEvents ListEmails As ListView
    Friend WithEvents ColumnHeader1 As ColumnHeader
    Friend WithEvents ColumnHeader2 As ColumnHeader
    Friend WithEvents ColumnHeader3 As ColumnHeader
    Friend WithEvents ColumnHeader4 As ColumnHeader
    Friend WithEvents Button4 As Button
    Friend WithEvents DateFilter As DateTimePicker
    Friend WithEvents Label4 As Label
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Friend WithEvents btnStopEmailListing As Button
    Friend WithEvents ComboEmailMatchField As ComboBox
    Friend WithEvents Label165 As Label
    Public WithEvents txtSubjectLineMatch As TextBox
    Public WithEvents Label136 As Label
    Friend WithEvents ContactFieldsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OpportunityFieldsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuCopyOption As ContextMenuStrip
    Friend WithEvents CopySubjectLineToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CopyEmailFromToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CopyEmailToToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Button5 As Button
End Class
