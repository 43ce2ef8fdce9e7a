Imports ACT.Framework.Structures
Imports System.Globalization
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Microsoft.Office.Interop
Imports System.Threading.Thread
Imports ACT.Framework.Act
Imports MyListComparer

Imports System.Math
Imports Act.Shared.Collections

Partial Public Class frmOutlookClean
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOutlookClean))
        Me.Label1 = New System.Windows.Forms.Label
        Me.ListUsers = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.Label2 = New System.Windows.Forms.Label
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.Button2 = New System.Windows.Forms.Button
        Me.btnResetContactIndex = New System.Windows.Forms.Button
        Me.btnRemoveContactGeneratedText = New System.Windows.Forms.Button
        Me.chkDeleteOnlySyncContacts = New System.Windows.Forms.CheckBox
        Me.btnResetTagsContacts = New System.Windows.Forms.Button
        Me.chkEnableRemoveDateFilter = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.dCreateDate = New System.Windows.Forms.DateTimePicker
        Me.btnContactsClearBillingAndIndexes = New System.Windows.Forms.Button
        Me.btnContactsResetOutlookModTimes = New System.Windows.Forms.Button
        Me.CleanAllItems = New System.Windows.Forms.Button
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.btnRandomizeCalEntryiDS = New System.Windows.Forms.Button
        Me.btnResetCalIndex = New System.Windows.Forms.Button
        Me.btnRemoveCalendarGeneratedText = New System.Windows.Forms.Button
        Me.chkOnlySynchedCalendar = New System.Windows.Forms.CheckBox
        Me.ResetCalTags = New System.Windows.Forms.Button
        Me.btnCalendarRemoveSubjectLineTags = New System.Windows.Forms.Button
        Me.btnCalendarBillingAndIndexes = New System.Windows.Forms.Button
        Me.btnCalendarResetOutlookModTimes = New System.Windows.Forms.Button
        Me.btnCalendarRemoveDuplicate = New System.Windows.Forms.Button
        Me.btnCalendarClean = New System.Windows.Forms.Button
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.btnResetTasksIndexes = New System.Windows.Forms.Button
        Me.Button4 = New System.Windows.Forms.Button
        Me.chkOnlySynchedTasks = New System.Windows.Forms.CheckBox
        Me.btnResetTasksTags = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.btnTasksRemoveSubjectTags = New System.Windows.Forms.Button
        Me.btnTasksRemoveDuplicates = New System.Windows.Forms.Button
        Me.btnTasksClean = New System.Windows.Forms.Button
        Me.btnTasksBillingAndIndex = New System.Windows.Forms.Button
        Me.btnTasksResetOutlookModTimes = New System.Windows.Forms.Button
        Me.CloseForm = New System.Windows.Forms.Button
        Me.btnViewStatus = New System.Windows.Forms.Button
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.Label3 = New System.Windows.Forms.Label
        Me.btnResetBackgroundFlag = New System.Windows.Forms.Button
        Me.btnResettasksindex = New System.Windows.Forms.Button
        Me.btnTickleCalFolder = New System.Windows.Forms.Button
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(2, -2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(568, 32)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Warning: Cleaning Operations are Non-Reversible."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ListUsers
        '
        Me.ListUsers.CheckBoxes = True
        Me.ListUsers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader7})
        Me.ListUsers.Location = New System.Drawing.Point(8, 102)
        Me.ListUsers.MultiSelect = False
        Me.ListUsers.Name = "ListUsers"
        Me.ListUsers.Size = New System.Drawing.Size(177, 240)
        Me.ListUsers.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.ListUsers.TabIndex = 3
        Me.ListUsers.UseCompatibleStateImageBehavior = False
        Me.ListUsers.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "*"
        Me.ColumnHeader1.Width = 27
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Act! Username"
        Me.ColumnHeader7.Width = 142
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(5, 55)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(180, 44)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Uncheck the contacts that you do not want to clean."
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(191, 102)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(372, 240)
        Me.TabControl1.TabIndex = 11
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Button2)
        Me.TabPage1.Controls.Add(Me.btnResetContactIndex)
        Me.TabPage1.Controls.Add(Me.btnRemoveContactGeneratedText)
        Me.TabPage1.Controls.Add(Me.chkDeleteOnlySyncContacts)
        Me.TabPage1.Controls.Add(Me.btnResetTagsContacts)
        Me.TabPage1.Controls.Add(Me.chkEnableRemoveDateFilter)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.dCreateDate)
        Me.TabPage1.Controls.Add(Me.btnContactsClearBillingAndIndexes)
        Me.TabPage1.Controls.Add(Me.btnContactsResetOutlookModTimes)
        Me.TabPage1.Controls.Add(Me.CleanAllItems)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(364, 214)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Contacts"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(6, 156)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(120, 24)
        Me.Button2.TabIndex = 23
        Me.Button2.Text = "Randomize EntryIDs"
        Me.Button2.Visible = False
        '
        'btnResetContactIndex
        '
        Me.btnResetContactIndex.Location = New System.Drawing.Point(115, 96)
        Me.btnResetContactIndex.Name = "btnResetContactIndex"
        Me.btnResetContactIndex.Size = New System.Drawing.Size(99, 24)
        Me.btnResetContactIndex.TabIndex = 22
        Me.btnResetContactIndex.Text = "Reset Indexes"
        Me.btnResetContactIndex.Visible = False
        '
        'btnRemoveContactGeneratedText
        '
        Me.btnRemoveContactGeneratedText.Location = New System.Drawing.Point(4, 36)
        Me.btnRemoveContactGeneratedText.Name = "btnRemoveContactGeneratedText"
        Me.btnRemoveContactGeneratedText.Size = New System.Drawing.Size(210, 24)
        Me.btnRemoveContactGeneratedText.TabIndex = 21
        Me.btnRemoveContactGeneratedText.Text = "Remove Generated Text"
        '
        'chkDeleteOnlySyncContacts
        '
        Me.chkDeleteOnlySyncContacts.AutoSize = True
        Me.chkDeleteOnlySyncContacts.Location = New System.Drawing.Point(220, 11)
        Me.chkDeleteOnlySyncContacts.Name = "chkDeleteOnlySyncContacts"
        Me.chkDeleteOnlySyncContacts.Size = New System.Drawing.Size(137, 17)
        Me.chkDeleteOnlySyncContacts.TabIndex = 20
        Me.chkDeleteOnlySyncContacts.Text = "Only Synched Contacts"
        Me.chkDeleteOnlySyncContacts.UseVisualStyleBackColor = True
        '
        'btnResetTagsContacts
        '
        Me.btnResetTagsContacts.Location = New System.Drawing.Point(6, 96)
        Me.btnResetTagsContacts.Name = "btnResetTagsContacts"
        Me.btnResetTagsContacts.Size = New System.Drawing.Size(77, 24)
        Me.btnResetTagsContacts.TabIndex = 19
        Me.btnResetTagsContacts.Text = "Reset Tags"
        Me.btnResetTagsContacts.Visible = False
        '
        'chkEnableRemoveDateFilter
        '
        Me.chkEnableRemoveDateFilter.AutoSize = True
        Me.chkEnableRemoveDateFilter.Location = New System.Drawing.Point(220, 36)
        Me.chkEnableRemoveDateFilter.Name = "chkEnableRemoveDateFilter"
        Me.chkEnableRemoveDateFilter.Size = New System.Drawing.Size(153, 17)
        Me.chkEnableRemoveDateFilter.TabIndex = 18
        Me.chkEnableRemoveDateFilter.Text = "Enable Remove Date Filter"
        Me.chkEnableRemoveDateFilter.UseVisualStyleBackColor = True
        Me.chkEnableRemoveDateFilter.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(1, 185)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(138, 13)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "Remove Before CreateDate"
        Me.Label4.Visible = False
        '
        'dCreateDate
        '
        Me.dCreateDate.Location = New System.Drawing.Point(149, 183)
        Me.dCreateDate.Name = "dCreateDate"
        Me.dCreateDate.Size = New System.Drawing.Size(198, 20)
        Me.dCreateDate.TabIndex = 16
        Me.dCreateDate.Visible = False
        '
        'btnContactsClearBillingAndIndexes
        '
        Me.btnContactsClearBillingAndIndexes.Location = New System.Drawing.Point(4, 66)
        Me.btnContactsClearBillingAndIndexes.Name = "btnContactsClearBillingAndIndexes"
        Me.btnContactsClearBillingAndIndexes.Size = New System.Drawing.Size(210, 24)
        Me.btnContactsClearBillingAndIndexes.TabIndex = 15
        Me.btnContactsClearBillingAndIndexes.Text = "Reset Tags and Indexes"
        '
        'btnContactsResetOutlookModTimes
        '
        Me.btnContactsResetOutlookModTimes.Location = New System.Drawing.Point(6, 126)
        Me.btnContactsResetOutlookModTimes.Name = "btnContactsResetOutlookModTimes"
        Me.btnContactsResetOutlookModTimes.Size = New System.Drawing.Size(208, 24)
        Me.btnContactsResetOutlookModTimes.TabIndex = 14
        Me.btnContactsResetOutlookModTimes.Text = "Reset Outlook Modification Times"
        Me.btnContactsResetOutlookModTimes.Visible = False
        '
        'CleanAllItems
        '
        Me.CleanAllItems.Location = New System.Drawing.Point(4, 6)
        Me.CleanAllItems.Name = "CleanAllItems"
        Me.CleanAllItems.Size = New System.Drawing.Size(210, 24)
        Me.CleanAllItems.TabIndex = 13
        Me.CleanAllItems.Text = "Delete All Contacts in Folder"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.btnTickleCalFolder)
        Me.TabPage2.Controls.Add(Me.btnRandomizeCalEntryiDS)
        Me.TabPage2.Controls.Add(Me.btnResetCalIndex)
        Me.TabPage2.Controls.Add(Me.btnRemoveCalendarGeneratedText)
        Me.TabPage2.Controls.Add(Me.chkOnlySynchedCalendar)
        Me.TabPage2.Controls.Add(Me.ResetCalTags)
        Me.TabPage2.Controls.Add(Me.btnCalendarRemoveSubjectLineTags)
        Me.TabPage2.Controls.Add(Me.btnCalendarBillingAndIndexes)
        Me.TabPage2.Controls.Add(Me.btnCalendarResetOutlookModTimes)
        Me.TabPage2.Controls.Add(Me.btnCalendarRemoveDuplicate)
        Me.TabPage2.Controls.Add(Me.btnCalendarClean)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(364, 214)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Calendar"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'btnRandomizeCalEntryiDS
        '
        Me.btnRandomizeCalEntryiDS.Location = New System.Drawing.Point(232, 184)
        Me.btnRandomizeCalEntryiDS.Name = "btnRandomizeCalEntryiDS"
        Me.btnRandomizeCalEntryiDS.Size = New System.Drawing.Size(120, 24)
        Me.btnRandomizeCalEntryiDS.TabIndex = 24
        Me.btnRandomizeCalEntryiDS.Text = "Randomize EntryIDs"
        Me.btnRandomizeCalEntryiDS.Visible = False
        '
        'btnResetCalIndex
        '
        Me.btnResetCalIndex.Location = New System.Drawing.Point(133, 132)
        Me.btnResetCalIndex.Name = "btnResetCalIndex"
        Me.btnResetCalIndex.Size = New System.Drawing.Size(93, 24)
        Me.btnResetCalIndex.TabIndex = 23
        Me.btnResetCalIndex.Text = "Reset Indexes"
        Me.btnResetCalIndex.Visible = False
        '
        'btnRemoveCalendarGeneratedText
        '
        Me.btnRemoveCalendarGeneratedText.Location = New System.Drawing.Point(16, 72)
        Me.btnRemoveCalendarGeneratedText.Name = "btnRemoveCalendarGeneratedText"
        Me.btnRemoveCalendarGeneratedText.Size = New System.Drawing.Size(210, 24)
        Me.btnRemoveCalendarGeneratedText.TabIndex = 22
        Me.btnRemoveCalendarGeneratedText.Text = "Remove Generated Text"
        '
        'chkOnlySynchedCalendar
        '
        Me.chkOnlySynchedCalendar.AutoSize = True
        Me.chkOnlySynchedCalendar.Location = New System.Drawing.Point(227, 19)
        Me.chkOnlySynchedCalendar.Name = "chkOnlySynchedCalendar"
        Me.chkOnlySynchedCalendar.Size = New System.Drawing.Size(137, 17)
        Me.chkOnlySynchedCalendar.TabIndex = 21
        Me.chkOnlySynchedCalendar.Text = "Only Synched Calendar"
        Me.chkOnlySynchedCalendar.UseVisualStyleBackColor = True
        '
        'ResetCalTags
        '
        Me.ResetCalTags.Location = New System.Drawing.Point(16, 132)
        Me.ResetCalTags.Name = "ResetCalTags"
        Me.ResetCalTags.Size = New System.Drawing.Size(80, 24)
        Me.ResetCalTags.TabIndex = 19
        Me.ResetCalTags.Text = "Reset Tags"
        Me.ResetCalTags.Visible = False
        '
        'btnCalendarRemoveSubjectLineTags
        '
        Me.btnCalendarRemoveSubjectLineTags.Location = New System.Drawing.Point(16, 42)
        Me.btnCalendarRemoveSubjectLineTags.Name = "btnCalendarRemoveSubjectLineTags"
        Me.btnCalendarRemoveSubjectLineTags.Size = New System.Drawing.Size(210, 24)
        Me.btnCalendarRemoveSubjectLineTags.TabIndex = 18
        Me.btnCalendarRemoveSubjectLineTags.Text = "Remove All Subject Line Tags"
        '
        'btnCalendarBillingAndIndexes
        '
        Me.btnCalendarBillingAndIndexes.Location = New System.Drawing.Point(16, 102)
        Me.btnCalendarBillingAndIndexes.Name = "btnCalendarBillingAndIndexes"
        Me.btnCalendarBillingAndIndexes.Size = New System.Drawing.Size(210, 24)
        Me.btnCalendarBillingAndIndexes.TabIndex = 17
        Me.btnCalendarBillingAndIndexes.Text = "Reset Tags and Indexes"
        '
        'btnCalendarResetOutlookModTimes
        '
        Me.btnCalendarResetOutlookModTimes.Location = New System.Drawing.Point(16, 162)
        Me.btnCalendarResetOutlookModTimes.Name = "btnCalendarResetOutlookModTimes"
        Me.btnCalendarResetOutlookModTimes.Size = New System.Drawing.Size(210, 24)
        Me.btnCalendarResetOutlookModTimes.TabIndex = 16
        Me.btnCalendarResetOutlookModTimes.Text = "Reset Outlook Modification Times"
        Me.btnCalendarResetOutlookModTimes.Visible = False
        '
        'btnCalendarRemoveDuplicate
        '
        Me.btnCalendarRemoveDuplicate.Location = New System.Drawing.Point(16, 187)
        Me.btnCalendarRemoveDuplicate.Name = "btnCalendarRemoveDuplicate"
        Me.btnCalendarRemoveDuplicate.Size = New System.Drawing.Size(210, 24)
        Me.btnCalendarRemoveDuplicate.TabIndex = 15
        Me.btnCalendarRemoveDuplicate.Text = "Remove Calendar Duplicates"
        Me.btnCalendarRemoveDuplicate.UseVisualStyleBackColor = True
        Me.btnCalendarRemoveDuplicate.Visible = False
        '
        'btnCalendarClean
        '
        Me.btnCalendarClean.Location = New System.Drawing.Point(16, 14)
        Me.btnCalendarClean.Name = "btnCalendarClean"
        Me.btnCalendarClean.Size = New System.Drawing.Size(210, 24)
        Me.btnCalendarClean.TabIndex = 14
        Me.btnCalendarClean.Text = "Delete All Calendar Items in Folder"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.btnResetTasksIndexes)
        Me.TabPage3.Controls.Add(Me.Button4)
        Me.TabPage3.Controls.Add(Me.chkOnlySynchedTasks)
        Me.TabPage3.Controls.Add(Me.btnResetTasksTags)
        Me.TabPage3.Controls.Add(Me.Button1)
        Me.TabPage3.Controls.Add(Me.btnTasksRemoveSubjectTags)
        Me.TabPage3.Controls.Add(Me.btnTasksRemoveDuplicates)
        Me.TabPage3.Controls.Add(Me.btnTasksClean)
        Me.TabPage3.Controls.Add(Me.btnTasksBillingAndIndex)
        Me.TabPage3.Controls.Add(Me.btnTasksResetOutlookModTimes)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(364, 214)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Tasks"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'btnResetTasksIndexes
        '
        Me.btnResetTasksIndexes.Location = New System.Drawing.Point(143, 155)
        Me.btnResetTasksIndexes.Name = "btnResetTasksIndexes"
        Me.btnResetTasksIndexes.Size = New System.Drawing.Size(89, 24)
        Me.btnResetTasksIndexes.TabIndex = 26
        Me.btnResetTasksIndexes.Text = "Reset Indexes"
        Me.btnResetTasksIndexes.Visible = False
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(22, 68)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(210, 24)
        Me.Button4.TabIndex = 25
        Me.Button4.Text = "Remove Generated Text"
        '
        'chkOnlySynchedTasks
        '
        Me.chkOnlySynchedTasks.AutoSize = True
        Me.chkOnlySynchedTasks.Location = New System.Drawing.Point(241, 15)
        Me.chkOnlySynchedTasks.Name = "chkOnlySynchedTasks"
        Me.chkOnlySynchedTasks.Size = New System.Drawing.Size(124, 17)
        Me.chkOnlySynchedTasks.TabIndex = 24
        Me.chkOnlySynchedTasks.Text = "Only Synched Tasks"
        Me.chkOnlySynchedTasks.UseVisualStyleBackColor = True
        '
        'btnResetTasksTags
        '
        Me.btnResetTasksTags.Location = New System.Drawing.Point(22, 155)
        Me.btnResetTasksTags.Name = "btnResetTasksTags"
        Me.btnResetTasksTags.Size = New System.Drawing.Size(89, 24)
        Me.btnResetTasksTags.TabIndex = 23
        Me.btnResetTasksTags.Text = "Reset Tags"
        Me.btnResetTasksTags.Visible = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(22, 95)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(210, 24)
        Me.Button1.TabIndex = 22
        Me.Button1.Text = "Delete Completed Tasks"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'btnTasksRemoveSubjectTags
        '
        Me.btnTasksRemoveSubjectTags.Location = New System.Drawing.Point(22, 38)
        Me.btnTasksRemoveSubjectTags.Name = "btnTasksRemoveSubjectTags"
        Me.btnTasksRemoveSubjectTags.Size = New System.Drawing.Size(210, 24)
        Me.btnTasksRemoveSubjectTags.TabIndex = 21
        Me.btnTasksRemoveSubjectTags.Text = "Remove All Subject Line Tags"
        '
        'btnTasksRemoveDuplicates
        '
        Me.btnTasksRemoveDuplicates.Location = New System.Drawing.Point(268, 155)
        Me.btnTasksRemoveDuplicates.Name = "btnTasksRemoveDuplicates"
        Me.btnTasksRemoveDuplicates.Size = New System.Drawing.Size(79, 24)
        Me.btnTasksRemoveDuplicates.TabIndex = 20
        Me.btnTasksRemoveDuplicates.Text = "Remove Tasks Duplicates"
        Me.btnTasksRemoveDuplicates.UseVisualStyleBackColor = True
        Me.btnTasksRemoveDuplicates.Visible = False
        '
        'btnTasksClean
        '
        Me.btnTasksClean.Location = New System.Drawing.Point(22, 10)
        Me.btnTasksClean.Name = "btnTasksClean"
        Me.btnTasksClean.Size = New System.Drawing.Size(210, 24)
        Me.btnTasksClean.TabIndex = 19
        Me.btnTasksClean.Text = "Delete All Tasks Items in Folder"
        '
        'btnTasksBillingAndIndex
        '
        Me.btnTasksBillingAndIndex.Location = New System.Drawing.Point(22, 125)
        Me.btnTasksBillingAndIndex.Name = "btnTasksBillingAndIndex"
        Me.btnTasksBillingAndIndex.Size = New System.Drawing.Size(210, 24)
        Me.btnTasksBillingAndIndex.TabIndex = 18
        Me.btnTasksBillingAndIndex.Text = "Reset Tags and Indexes"
        '
        'btnTasksResetOutlookModTimes
        '
        Me.btnTasksResetOutlookModTimes.Location = New System.Drawing.Point(22, 188)
        Me.btnTasksResetOutlookModTimes.Name = "btnTasksResetOutlookModTimes"
        Me.btnTasksResetOutlookModTimes.Size = New System.Drawing.Size(210, 24)
        Me.btnTasksResetOutlookModTimes.TabIndex = 17
        Me.btnTasksResetOutlookModTimes.Text = "Reset Outlook Modification Times"
        Me.btnTasksResetOutlookModTimes.Visible = False
        '
        'CloseForm
        '
        Me.CloseForm.Location = New System.Drawing.Point(463, 349)
        Me.CloseForm.Name = "CloseForm"
        Me.CloseForm.Size = New System.Drawing.Size(96, 24)
        Me.CloseForm.TabIndex = 15
        Me.CloseForm.Text = "Close"
        '
        'btnViewStatus
        '
        Me.btnViewStatus.Location = New System.Drawing.Point(374, 350)
        Me.btnViewStatus.Name = "btnViewStatus"
        Me.btnViewStatus.Size = New System.Drawing.Size(86, 22)
        Me.btnViewStatus.TabIndex = 16
        Me.btnViewStatus.Text = "View Status"
        Me.btnViewStatus.UseVisualStyleBackColor = True
        Me.btnViewStatus.Visible = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 378)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(572, 22)
        Me.StatusStrip1.TabIndex = 17
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(278, 17)
        Me.ToolStripStatusLabel1.Spring = True
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(278, 17)
        Me.ToolStripStatusLabel2.Spring = True
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Red
        Me.Label3.Location = New System.Drawing.Point(-12, 28)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(593, 32)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "Backup your Exchange/Outlook data BEFORE running Folder Cleaner"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnResetBackgroundFlag
        '
        Me.btnResetBackgroundFlag.Location = New System.Drawing.Point(388, 60)
        Me.btnResetBackgroundFlag.Name = "btnResetBackgroundFlag"
        Me.btnResetBackgroundFlag.Size = New System.Drawing.Size(154, 34)
        Me.btnResetBackgroundFlag.TabIndex = 199
        Me.btnResetBackgroundFlag.Text = "Reset Background Flag"
        Me.btnResetBackgroundFlag.UseVisualStyleBackColor = True
        Me.btnResetBackgroundFlag.Visible = False
        '
        'btnResettasksindex
        '
        Me.btnResettasksindex.Location = New System.Drawing.Point(143, 155)
        Me.btnResettasksindex.Name = "btnResettasksindex"
        Me.btnResettasksindex.Size = New System.Drawing.Size(89, 24)
        Me.btnResettasksindex.TabIndex = 26
        Me.btnResettasksindex.Text = "Reset Indexes"
        Me.btnResettasksindex.Visible = False
        '
        'btnTickleCalFolder
        '
        Me.btnTickleCalFolder.Location = New System.Drawing.Point(232, 132)
        Me.btnTickleCalFolder.Name = "btnTickleCalFolder"
        Me.btnTickleCalFolder.Size = New System.Drawing.Size(120, 24)
        Me.btnTickleCalFolder.TabIndex = 25
        Me.btnTickleCalFolder.Text = "Tickle Outlook Items"
        Me.btnTickleCalFolder.Visible = False
        '
        'frmOutlookClean
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(572, 400)
        Me.Controls.Add(Me.btnResetBackgroundFlag)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.btnViewStatus)
        Me.Controls.Add(Me.CloseForm)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ListUsers)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOutlookClean"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Folder Cleaner"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private Sub CloseForm_Click(sender As Object, e As EventArgs)

        Me.Close()

    End Sub

    ''' <summary>
    ''' Any runtime error in the load jumps to L1, which reports it and leaves through L0.
    ''' </summary>
    Private Sub frmOutlookClean_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error GoTo L1

        ' This must run before the loop, since the loop reads User_Database_Settings and
        ' Total_User_Database_Settings. When the total is zero the loop body never runs and the
        ' list stays empty.
        Database_Access_Routines.Populate_User_Settings_Array_With_Folder_Info_Only()

        ListUsers.Sorting = SortOrder.Ascending

        Dim I As Integer
        Dim tItem As ListViewItem

        For I = 0 To Total_User_Database_Settings - 1

            ' Column 0 is left blank so it holds only the checkbox; the username goes in the first
            ' subitem, column 1.
            tItem = ListUsers.Items.Add("")

            tItem.SubItems.Add(User_Database_Settings(I).strACTUsername)

            ' The tag keeps this row's index into User_Database_Settings, so the right user is
            ' still found after the list is re-sorted.
            tItem.Tag = I
            ' Every row starts unticked; clicking the column 0 header ticks them all.
            tItem.Checked = False

        Next

        ListUsers.Sorting = SortOrder.Ascending
        ListUsers.Sort()

        ' Column 0 text is always empty, so the plain ascending sort compares only blank strings;
        ' this comparer orders rows by column 1, the username.
        Me.ListUsers.ListViewItemSorter = New MyListComparer.ListViewItemComparer(1)
        Me.ListUsers.Sort()

' L0 is the one exit point, reached both on normal completion and by Resume from the error
' handler.
L0:
        Exit Sub


' A failure shows its message and ends the load, keeping any rows already added.
L1:
        MsgBox("Error on load of frmOutlookClean. Error: " & Err.Description)
        ' Resume clears the error state before leaving, so no error stays pending after the load.
        Resume L0

    End Sub

    Private Sub CleanAllItems_Click(sender As Object, e As EventArgs)

        Me.Close()

    End Sub


    Private Sub ListUsers_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListUsers.SelectedIndexChanged

        ' With the shared bolOnErrorResumeNext flag set, errors in this handler are skipped
        ' instead of raised.
        If (bolOnErrorResumeNext) Then On Error Resume Next

        ' The count check matters because clearing the selection raises this event again. That
        ' second call sees zero selected items and stops, so there is no loop.
        If ListUsers.SelectedItems.Count > 0 Then
            ' Selection is cleared at once, so rows are only ever ticked, never highlighted.
            ListUsers.SelectedItems(0).Selected = False
        End If

    End Sub

    Private Sub ListUsers_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles ListUsers.ColumnClick

        Dim tItem As ListViewItem

        ' Only the column 0 header does anything; clicks on the username header leave the ticks
        ' unchanged. For example, with bolChecked False a click ticks every row and sets it True,
        ' and the next click unticks them all.
        If e.Column = 0 Then
            For Each tItem In ListUsers.Items
                If bolChecked Then
                    tItem.Checked = False
                Else
                    tItem.Checked = True
                End If
            Next
            ' Flipping after the loop makes successive clicks on column 0 alternate between
            ' ticking and unticking every row.
            bolChecked = Not bolChecked

        End If
    End Sub


    ''' <summary>
    ''' The date filter, duplicate removal and View Status controls stay hidden even after this.
    ''' </summary>
    Private Sub Label1_Click_1(sender As Object, e As EventArgs) Handles Label1.Click

        ' Clicking the warning label shows sixteen controls that InitializeComponent creates
        ' hidden.
        btnContactsClearBillingAndIndexes.Visible = True
        btnContactsResetOutlookModTimes.Visible = True
        btnCalendarBillingAndIndexes.Visible = True
        btnCalendarResetOutlookModTimes.Visible = True
        btnTasksBillingAndIndex.Visible = True
        btnTasksResetOutlookModTimes.Visible = True
        ResetCalTags.Visible = True
        btnResetTasksTags.Visible = True
        btnResetTagsContacts.Visible = True
        btnResetBackgroundFlag.Visible = True
        btnResetContactIndex.Visible = True
        btnResetCalIndex.Visible = True
        btnResetTasksIndexes.Visible = True
        Button2.Visible = True
        btnRandomizeCalEntryiDS.Visible = True
        btnTickleCalFolder.Visible = True

    End Sub

End Class
