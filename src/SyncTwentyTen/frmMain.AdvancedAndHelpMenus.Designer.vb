Partial Class frmMain
    Inherits System.Windows.Forms.Form

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart10()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
		Me.MenuItem66.Index = 10
		Me.MenuItem66.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem67, Me.MenuItem68, Me.MenuItem52, Me.MenuItem18, Me.MenuItem154, Me.MenuItem35, Me.mnuProcessingLogMaxDays})
		Me.MenuItem66.Text = "Processing Log"
		'MenuItem67
		Me.MenuItem67.Index = 0
		Me.MenuItem67.Text = "Open Log"
		'MenuItem68
		Me.MenuItem68.Index = 1
		Me.MenuItem68.Text = "Clear Log"
		'MenuItem52
		Me.MenuItem52.Index = 2
		Me.MenuItem52.Text = "Email Log"
		'MenuItem18
		Me.MenuItem18.Index = 3
		Me.MenuItem18.Text = "-"
		'MenuItem154
		Me.MenuItem154.Index = 4
		Me.MenuItem154.Text = "Open Past Log"
		'MenuItem35
		Me.MenuItem35.Index = 5
		Me.MenuItem35.Text = "-"
		'mnuProcessingLogMaxDays
		Me.mnuProcessingLogMaxDays.Index = 6
		Me.mnuProcessingLogMaxDays.Text = "Max Log Days"
		'MenuItem159
		Me.MenuItem159.Index = 11
		Me.MenuItem159.Text = "Last Contact Processed"
		'MenuItem86
		Me.MenuItem86.Index = 12
		Me.MenuItem86.Text = "-"
		'MenuItem60
		Me.MenuItem60.Index = 13
		Me.MenuItem60.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem97, Me.MenuItem98})
		Me.MenuItem60.Text = "Advanced"
		'MenuItem97
		Me.MenuItem97.Index = 0
		Me.MenuItem97.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem51, Me.MenuDel1, Me.MenuItem90, Me.MenuItem92, Me.MenuItem93, Me.MenuItem65, Me.MenuItem126, Me.MenuItem72, Me.MenuItem201, Me.MenuDel2, Me.MenuRegenerateContactBodyText, Me.MenuRemNotesFromACT, Me.MenuItem69, Me.MenuItem75, Me.MenuItem89, Me.MenuDel3, Me.MenuOutlookExchangeTools, Me.MenuDel4, Me.MenuACTTools, Me.MenuItem193, Me.MenuItem192, Me.MenuItem196, Me.MenuItem228})
		Me.MenuItem97.Text = "Tools"
		'MenuItem51
		Me.MenuItem51.Index = 0
		Me.MenuItem51.Text = "Change the Act! Version"
		'MenuDel1
		Me.MenuDel1.Index = 1
		Me.MenuDel1.Text = "-"
		'MenuItem90
		Me.MenuItem90.Index = 2
		Me.MenuItem90.Text = "Normalize Contacts Folder to Act!"
		Me.MenuItem90.Visible = False
		'MenuItem92
		Me.MenuItem92.Index = 3
		Me.MenuItem92.Text = "Normalize Calendar Folder to Act!"
		Me.MenuItem92.Visible = False
		'MenuItem93
		Me.MenuItem93.Index = 4
		Me.MenuItem93.Text = "Normalize Tasks Folder to Act!"
		Me.MenuItem93.Visible = False
		'MenuItem65
		Me.MenuItem65.Index = 5
		Me.MenuItem65.Text = "Reset the Indexing Database"
		Me.MenuItem65.Visible = False
		'MenuItem126
		Me.MenuItem126.Index = 6
		Me.MenuItem126.Text = "Copy Settings from Older Index DB"
		Me.MenuItem126.Visible = False
		'MenuItem72
		Me.MenuItem72.Index = 7
		Me.MenuItem72.Text = "Compact Database"
		Me.MenuItem72.Visible = False
		'MenuItem201
		Me.MenuItem201.Index = 8
		Me.MenuItem201.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem77, Me.MenuItem76, Me.MenuRemoveIndexTables, Me.MenuItem200})
		Me.MenuItem201.Text = "torvolio Sync Index"
		'MenuItem77
		Me.MenuItem77.Index = 0
		Me.MenuItem77.Text = "List Activities Index"
		'MenuItem76
		Me.MenuItem76.Index = 1
		Me.MenuItem76.Text = "-"
		'MenuRemoveIndexTables
		Me.MenuRemoveIndexTables.Index = 2
		Me.MenuRemoveIndexTables.Text = "Remove Index Tables"
		'MenuItem200
		Me.MenuItem200.Index = 3
		Me.MenuItem200.Text = "Remove Calendar Mashup Table"
		'MenuDel2
		Me.MenuDel2.Index = 9
		Me.MenuDel2.Text = "-"
		Me.MenuDel2.Visible = False
		'MenuRegenerateContactBodyText
		Me.MenuRegenerateContactBodyText.Index = 10
		Me.MenuRegenerateContactBodyText.Text = "Regenerate Body/Subject Text"
		Me.MenuRegenerateContactBodyText.Visible = False
		'MenuRemNotesFromACT
		Me.MenuRemNotesFromACT.Index = 11
		Me.MenuRemNotesFromACT.Text = "Remove Notes/History from Act! Database"
		Me.MenuRemNotesFromACT.Visible = False
		'MenuItem69
		Me.MenuItem69.Index = 12
		Me.MenuItem69.Text = "Enable All the Users"
		Me.MenuItem69.Visible = False
		'MenuItem75
		Me.MenuItem75.Index = 13
		Me.MenuItem75.Text = "Retrieve User Login Names"
		Me.MenuItem75.Visible = False
		'MenuItem89
		Me.MenuItem89.Index = 14
		Me.MenuItem89.Text = "Check if Process Exists"
		Me.MenuItem89.Visible = False
		'MenuDel3
		Me.MenuDel3.Index = 15
		Me.MenuDel3.Text = "-"
		Me.MenuDel3.Visible = False
		'MenuOutlookExchangeTools
		Me.MenuOutlookExchangeTools.Index = 16
		Me.MenuOutlookExchangeTools.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem157, Me.MenuItem163, Me.MenuItem170, Me.MenuItem168, Me.MenuItem166, Me.MenuItem45, Me.MenuItem49, Me.MenuItem61, Me.MenuItem53, Me.MenuItem70, Me.MenuItem71, Me.MenuItem181, Me.MenuItem40})
		Me.MenuOutlookExchangeTools.Text = "Outlook/Exchange Tools"
		'MenuItem157
		Me.MenuItem157.Index = 0
		Me.MenuItem157.Text = "Copy/Backup Outlook/Exchange Folders"
		'MenuItem163
		Me.MenuItem163.Index = 1
		Me.MenuItem163.Text = "Copy From/To Outlook/Exchange Folder"
		'MenuItem170
		Me.MenuItem170.Index = 2
		Me.MenuItem170.Text = "-"
		'MenuItem168
		Me.MenuItem168.Index = 3
		Me.MenuItem168.Text = "Clear Items in Folder"
		'MenuItem166
		Me.MenuItem166.Index = 4
		Me.MenuItem166.Text = "Delete Outlook/Exchange Folder"
		'MenuItem45
		Me.MenuItem45.Index = 5
		Me.MenuItem45.Text = "-"
		'MenuItem49
		Me.MenuItem49.Index = 6
		Me.MenuItem49.Text = "Match Index Update Dates to Exchange"
		Me.MenuItem49.Visible = False
		'MenuItem61
		Me.MenuItem61.Index = 7
		Me.MenuItem61.Text = "-"
		Me.MenuItem61.Visible = False
		'MenuItem53
		Me.MenuItem53.Index = 8
		Me.MenuItem53.Text = "List Contacts .."
		'MenuItem70
		Me.MenuItem70.Index = 9
		Me.MenuItem70.Text = "List Calendar .."
		'MenuItem71
		Me.MenuItem71.Index = 10
		Me.MenuItem71.Text = "Clean Calendar .."
		'MenuItem181
		Me.MenuItem181.Index = 11
		Me.MenuItem181.Text = "-"
		'MenuItem40
		Me.MenuItem40.Index = 12
		Me.MenuItem40.Text = "Exchange Login Tester"
		'MenuDel4
		Me.MenuDel4.Index = 17
		Me.MenuDel4.Text = "-"
		'MenuACTTools
		Me.MenuACTTools.Index = 18
		Me.MenuACTTools.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem173, Me.MenuItem174, Me.MenuItem156, Me.MenuItem165, Me.MenuItem54, Me.MenuItem58, Me.MenuItem78, Me.MenuItem63, Me.MenuItem73, Me.MenuItem79, Me.MenuItem184, Me.MenuItem109, Me.MenuItem227})
		Me.MenuACTTools.Text = "Act! Tools"
		'MenuItem173
		Me.MenuItem173.Index = 0
		Me.MenuItem173.Text = "Remove Contacts Created after a specific date ..."
		'MenuItem174
		Me.MenuItem174.Index = 1
		Me.MenuItem174.Text = "Remove Activities Created after a specific date ..."
		Me.MenuItem174.Visible = False
		'MenuItem156
		Me.MenuItem156.Index = 2
		Me.MenuItem156.Text = "-"
		'MenuItem165
		Me.MenuItem165.Index = 3
		Me.MenuItem165.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem158, Me.MenuItem167})
		Me.MenuItem165.Text = "History ..."
		Me.MenuItem165.Visible = False
		'MenuItem158
		Me.MenuItem158.Index = 0
		Me.MenuItem158.Text = "Duplicate History Item Remover"
		'MenuItem167
		Me.MenuItem167.Index = 1
		Me.MenuItem167.Text = "Delete History Items from Contacts by Type"
		Me.MenuItem167.Visible = False
		'MenuItem54
		Me.MenuItem54.Index = 4
		Me.MenuItem54.Text = "-"
		Me.MenuItem54.Visible = False
		'MenuItem58
		Me.MenuItem58.Index = 5
		Me.MenuItem58.Text = "List Activities ..."
		'MenuItem78
		Me.MenuItem78.Index = 6
		Me.MenuItem78.Text = "-"
		'MenuItem63
		Me.MenuItem63.Index = 7
		Me.MenuItem63.Text = "Cleanup Activity Table ..."
		Me.MenuItem63.Visible = False
		'MenuItem73
		Me.MenuItem73.Index = 8
		Me.MenuItem73.Text = "Tap Recurring Events ..."
		Me.MenuItem73.Visible = False
		'MenuItem79
		Me.MenuItem79.Index = 9
		Me.MenuItem79.Text = "Erase Expired Recurring Events ..."
		Me.MenuItem79.Visible = False
		'MenuItem184
		Me.MenuItem184.Index = 10
		Me.MenuItem184.Text = "Stop Alarms"
		Me.MenuItem184.Visible = False
		'MenuItem109
		Me.MenuItem109.Index = 11
		Me.MenuItem109.Text = "Tickle All Contacts"
		Me.MenuItem109.Visible = False
		'MenuItem227
		Me.MenuItem227.Index = 12
		Me.MenuItem227.Text = "Test Activity Creation"
		'MenuItem193
		Me.MenuItem193.Index = 19
		Me.MenuItem193.Text = "-"
		'MenuItem192
		Me.MenuItem192.Index = 20
		Me.MenuItem192.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem194, Me.MenuItem195, Me.MenuItem198, Me.MenuItem197, Me.MenuItem226})
		Me.MenuItem192.Text = "Email Tools"
		Me.MenuItem192.Visible = False
		'MenuItem194
		Me.MenuItem194.Index = 0
		Me.MenuItem194.Text = "Generate Selected User's Unmatched Report"
		Me.MenuItem194.Visible = False
		'MenuItem195
		Me.MenuItem195.Index = 1
		Me.MenuItem195.Text = "-"
		Me.MenuItem195.Visible = False
		'MenuItem198
		Me.MenuItem198.Index = 2
		Me.MenuItem198.Text = "Add Unmatched Email Addresses to Act!"
		Me.MenuItem198.Visible = False
		'MenuItem197
		Me.MenuItem197.Index = 3
		Me.MenuItem197.Text = "-"
		Me.MenuItem197.Visible = False
		'MenuItem226
		Me.MenuItem226.Index = 4
		Me.MenuItem226.Text = "Integrate Emails by Date Range"
		'MenuItem196
		Me.MenuItem196.Index = 21
		Me.MenuItem196.Text = "Clear Unmatched Database"
		'MenuItem228
		Me.MenuItem228.Index = 22
		Me.MenuItem228.Text = "Create Parallel Processing Executable"
		'MenuItem98
		Me.MenuItem98.Index = 1
		Me.MenuItem98.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem83, Me.MenuItem147, Me.MenuItem149, Me.MenuItem155, Me.MenuItem206, Me.MenuItem57, Me.MenuItem133, Me.MenuItem225, Me.MenuItem223, Me.MenuItem81, Me.MenuItem129, Me.MenuItem37, Me.MenuItem164, Me.MenuItem39, Me.MenuItem43, Me.MenuItem123, Me.MenuItem125, Me.MenuItem127, Me.MenuItem152, Me.MenuItem153, Me.MenuItem199, Me.MenuItem162, Me.MenuItem26})
		Me.MenuItem98.Text = "Settings"
		'MenuItem83
		Me.MenuItem83.Index = 0
		Me.MenuItem83.Text = "Transfer User Defined Fields"
		'MenuItem147
		Me.MenuItem147.Index = 1
		Me.MenuItem147.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem146, Me.MenuItem148})
		Me.MenuItem147.Text = "Folder Reset Detection Settings"
		'MenuItem146
		Me.MenuItem146.Index = 0
		Me.MenuItem146.Text = "Folder Reset Detection"
		'MenuItem148
		Me.MenuItem148.Index = 1
		Me.MenuItem148.Text = "Detection Percentage Marker"
		'MenuItem149
		Me.MenuItem149.Index = 2
		Me.MenuItem149.Text = "-"
		'MenuItem155
		Me.MenuItem155.Index = 3
		Me.MenuItem155.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem221, Me.MenuItem222})
		Me.MenuItem155.Text = "Act! Login Timeout Settings"
		'MenuItem221
		Me.MenuItem221.Index = 0
		Me.MenuItem221.Text = "Enable Act! Login Timeout"
		'MenuItem222
		Me.MenuItem222.Index = 1
		Me.MenuItem222.Text = "Act! Login Timeout Duration"
		'MenuItem206
		Me.MenuItem206.Index = 4
		Me.MenuItem206.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem108, Me.MenuItem191, Me.MenuItem207, Me.MenuItem208})
		Me.MenuItem206.Text = "Recurring Events"
		'MenuItem108
		Me.MenuItem108.Index = 0
		Me.MenuItem108.Text = "Update Recurring Events From Outlook"
		'MenuItem191
		Me.MenuItem191.Index = 1
		Me.MenuItem191.Text = "Update Recurring Events From Act!"
		'MenuItem207
		Me.MenuItem207.Index = 2
		Me.MenuItem207.Text = "Recurring Exception Comparison Enabled"
		'MenuItem208
		Me.MenuItem208.Index = 3
		Me.MenuItem208.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem209, Me.MenuItem210, Me.MenuItem211})
		Me.MenuItem208.Text = "Update Frequency"
		'MenuItem209
		Me.MenuItem209.Index = 0
		Me.MenuItem209.Text = "Update Frequency Enabled"
		'MenuItem210
		Me.MenuItem210.Index = 1
		Me.MenuItem210.Text = "Frequency Counter"
		'MenuItem211
		Me.MenuItem211.Index = 2
		Me.MenuItem211.Text = "Current Counter Setting"
		'MenuItem57
		Me.MenuItem57.Index = 5
		Me.MenuItem57.Text = "View and Set Country Code..."
		'MenuItem133
		Me.MenuItem133.Index = 6
		Me.MenuItem133.Text = "Change/Replace Country Code"
		Me.MenuItem133.Visible = False
		'MenuItem225
		Me.MenuItem225.Index = 7
		Me.MenuItem225.Text = "Change Index Runtime Version"
		'MenuItem223
		Me.MenuItem223.Index = 8
		Me.MenuItem223.Text = "-"
		'MenuItem81
		Me.MenuItem81.Index = 9
		Me.MenuItem81.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem161, Me.MenuItem176, Me.MenuItem4, Me.MenuItem160, Me.MenuItem112, Me.MenuItem110, Me.MenuItem111, Me.MenuItem82, Me.MenuItem142, Me.MenuItem143, Me.MenuItem99, Me.MenuItem100, Me.MenuItem101, Me.MenuItem102, Me.MenuItem103, Me.MenuItem104, Me.MenuItem136, Me.MenuItem105, Me.MenuItem106, Me.MenuItem151, Me.MenuItem107, Me.MenuItem114, Me.MenuItem113, Me.MenuItem115, Me.MenuItem116})
		Me.MenuItem81.Text = "Debug Enabled"
		Me.MenuItem81.Visible = False
		'MenuItem161
		Me.MenuItem161.Index = 0
		Me.MenuItem161.Text = "Copy Legacy User Information"
		'MenuItem176
		Me.MenuItem176.Index = 1
		Me.MenuItem176.Text = "List History Types"
		'MenuItem4
		Me.MenuItem4.Index = 2
		Me.MenuItem4.Text = "Create Email Match Table"
		'MenuItem160
		Me.MenuItem160.Index = 3
		Me.MenuItem160.Text = "-"
		'MenuItem112
		Me.MenuItem112.Index = 4
		Me.MenuItem112.Text = "Log File Incrementer"
		'MenuItem110
		Me.MenuItem110.Index = 5
		Me.MenuItem110.Text = "Log File Incrementer Location"
		'MenuItem111
		Me.MenuItem111.Index = 6
		Me.MenuItem111.Text = "-"
		'MenuItem82
		Me.MenuItem82.Index = 7
		Me.MenuItem82.Text = "Login/Database"
		'MenuItem142
		Me.MenuItem142.Index = 8
		Me.MenuItem142.Text = "Timer Debug"
		'MenuItem143
		Me.MenuItem143.Index = 9
		Me.MenuItem143.Text = "Force Update"
		'MenuItem99
		Me.MenuItem99.Index = 10
		Me.MenuItem99.Text = "Contacts: ACT->Outlook"
		'MenuItem100
		Me.MenuItem100.Index = 11
		Me.MenuItem100.Text = "Contacts: Outlook->Act!"
		'MenuItem101
		Me.MenuItem101.Index = 12
		Me.MenuItem101.Text = "Calendar: ACT->Outlook"
		'MenuItem102
		Me.MenuItem102.Index = 13
		Me.MenuItem102.Text = "Calendar: Outlook->Act!"
		'MenuItem103
		Me.MenuItem103.Index = 14
		Me.MenuItem103.Text = "Tasks: Act!->Outlook"
		'MenuItem104
		Me.MenuItem104.Index = 15
		Me.MenuItem104.Text = "Tasks: Outlook->Act!"
		'MenuItem136
		Me.MenuItem136.Index = 16
		Me.MenuItem136.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem137, Me.MenuItem138, Me.MenuItem139, Me.MenuItem140, Me.MenuItem135})
		Me.MenuItem136.Text = "User Debug"
		'MenuItem137
		Me.MenuItem137.Index = 0
		Me.MenuItem137.Text = "User Name"
		'MenuItem138
		Me.MenuItem138.Index = 1
		Me.MenuItem138.Text = "Debug Contacts"
		'MenuItem139
		Me.MenuItem139.Index = 2
		Me.MenuItem139.Text = "Debug Calendar"
		'MenuItem140
		Me.MenuItem140.Index = 3
		Me.MenuItem140.Text = "Debug Tasks"
		'MenuItem135
		Me.MenuItem135.Index = 4
		Me.MenuItem135.Text = "Debug Email"
		'MenuItem105
		Me.MenuItem105.Index = 17
		Me.MenuItem105.Text = "DB Other"
		'MenuItem106
		Me.MenuItem106.Index = 18
		Me.MenuItem106.Text = "DB Interface"
		'MenuItem151
		Me.MenuItem151.Index = 19
		Me.MenuItem151.Text = "DB Performance"
		'MenuItem107
		Me.MenuItem107.Index = 20
		Me.MenuItem107.Text = "DB Level 10"
		'MenuItem114
		Me.MenuItem114.Index = 21
		Me.MenuItem114.Text = "-"
		'MenuItem113
		Me.MenuItem113.Index = 22
		Me.MenuItem113.Text = "Contacts"
		'MenuItem115
		Me.MenuItem115.Index = 23
		Me.MenuItem115.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem117, Me.MenuItem118})
		Me.MenuItem115.Text = "Calendar"
		'MenuItem117
		Me.MenuItem117.Index = 0
		Me.MenuItem117.Text = "List Act! Calendar"
		'MenuItem118
		Me.MenuItem118.Index = 1
		Me.MenuItem118.Text = "List Outlook Calendar"
		'MenuItem116
		Me.MenuItem116.Index = 24
		Me.MenuItem116.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem119, Me.MenuItem120})
		Me.MenuItem116.Text = "Tasks"
		'MenuItem119
		Me.MenuItem119.Index = 0
		Me.MenuItem119.Text = "List Act! Todos"
		'MenuItem120
		Me.MenuItem120.Index = 1
		Me.MenuItem120.Text = "List Outlook Tasks"
		'MenuItem129
		Me.MenuItem129.Index = 10
		Me.MenuItem129.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem130, Me.MenuItem131, Me.MenuItem231})
		Me.MenuItem129.Text = "Time Offsets"
		'MenuItem130
		Me.MenuItem130.Index = 0
		Me.MenuItem130.Text = "Exchange"
		'MenuItem131
		Me.MenuItem131.Index = 1
		Me.MenuItem131.Text = "Act!"
		'MenuItem231
		Me.MenuItem231.Index = 2
		Me.MenuItem231.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem232, Me.MenuItem233, Me.MenuItem234})
		Me.MenuItem231.Text = "Email Integration Offsets"
		'MenuItem232
		Me.MenuItem232.Index = 0
		Me.MenuItem232.Text = "Re-Integration (In Weeks):"
		'MenuItem233
		Me.MenuItem233.Index = 1
		Me.MenuItem233.Text = "Inbox Offset (hours):"
		'MenuItem234
		Me.MenuItem234.Index = 2
		Me.MenuItem234.Text = "Sent Items Offset (hours):"
		'MenuItem37
		Me.MenuItem37.Index = 11
		Me.MenuItem37.Text = "Dup Calendar Check Enabled"
		Me.MenuItem37.Visible = False
		'MenuItem164
		Me.MenuItem164.Index = 12
		Me.MenuItem164.Text = "Disable RTF to Text Conversion"
		Me.MenuItem164.Visible = False
		'MenuItem39
		Me.MenuItem39.Index = 13
		Me.MenuItem39.Text = "Only create activities when User is the Organizer in Outlook"
		'MenuItem43
		Me.MenuItem43.Index = 14
		Me.MenuItem43.Text = "Use Find Instead of Seek"
		'MenuItem123
		Me.MenuItem123.Index = 15
		Me.MenuItem123.Text = "-"
		'MenuItem125
		Me.MenuItem125.Index = 16
		Me.MenuItem125.Text = "Sync Act! When Done"
		Me.MenuItem125.Visible = False
		'MenuItem127
		Me.MenuItem127.Index = 17
		Me.MenuItem127.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem132, Me.MenuItem150, Me.MenuItem74})
		Me.MenuItem127.Text = "Timed Force Overwrite"
		'MenuItem132
		Me.MenuItem132.Index = 0
		Me.MenuItem132.Text = "Enable Timed Force Overwrite"
		'MenuItem150
		Me.MenuItem150.Index = 1
		Me.MenuItem150.Text = "Force Overwrite Counter"
		'MenuItem74
		Me.MenuItem74.Index = 2
		Me.MenuItem74.Text = "Sync Times Left for Next Force Overwrite "
		'MenuItem152
		Me.MenuItem152.Index = 18
		Me.MenuItem152.Text = "Leave Outlook Open (In Outlook Mode)"
		'MenuItem153
		Me.MenuItem153.Index = 19
		Me.MenuItem153.Text = "Sync Exchange Folder (In Outlook Mode)"
		'MenuItem199
		Me.MenuItem199.Index = 20
		Me.MenuItem199.Text = "Track Activity Sync Headers"
		'MenuItem162
		Me.MenuItem162.Index = 21
		Me.MenuItem162.Text = "-"
		'MenuItem26
		Me.MenuItem26.Index = 22
		Me.MenuItem26.Text = "Run torvolio Sync from System Tray"
		'MenuItem84
		Me.MenuItem84.Index = 14
		Me.MenuItem84.Text = "Find Missing Contacts"
		Me.MenuItem84.Visible = False
		'MenuItem91
		Me.MenuItem91.Index = 15
		Me.MenuItem91.Text = "Find the Outlook Duplicate Items"
		Me.MenuItem91.Visible = False
		'MenuDel5
		Me.MenuDel5.Index = 16
		Me.MenuDel5.Text = "-"
		Me.MenuDel5.Visible = False
		'MenuEmailStatusNotifier
		Me.MenuEmailStatusNotifier.Index = 17
		Me.MenuEmailStatusNotifier.Text = "Email Status Notifier Manager ..."
		Me.MenuEmailStatusNotifier.Visible = False
		'mnuHelp
		Me.mnuHelp.Index = 2
		Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHelpTopics, Me.mnuOnlineHelp, Me.MenuItem59, Me.MenuItem1, Me.MenuItem6, Me.MenuItem9, Me.MenuItem7, Me.MenuItem3, Me.mnuSeparator, Me.mnuAboutACT2OPro})
		Me.mnuHelp.Text = "Help"
		'mnuHelpTopics
		Me.mnuHelpTopics.Index = 0
		Me.mnuHelpTopics.Text = "Help Topics"
		'mnuOnlineHelp
		Me.mnuOnlineHelp.Index = 1
		Me.mnuOnlineHelp.Text = "Online Help"
		'MenuItem59
		Me.MenuItem59.Index = 2
		Me.MenuItem59.Text = "Video Tutorials"
		'MenuItem1
		Me.MenuItem1.Index = 3
		Me.MenuItem1.Text = "Printable .pdf Manual"
		'MenuItem6
		Me.MenuItem6.Index = 4
		Me.MenuItem6.Text = "Product Updates"
		'MenuItem9
		Me.MenuItem9.Index = 5
		Me.MenuItem9.Text = "Product Home Page"
		'MenuItem7
		Me.MenuItem7.Index = 6
		Me.MenuItem7.Text = "-"
		'MenuItem3
		Me.MenuItem3.Index = 7
		Me.MenuItem3.Text = "Problem Report"
		'mnuSeparator
		Me.mnuSeparator.Index = 8
		Me.mnuSeparator.Text = "-"
		'mnuAboutACT2OPro
		Me.mnuAboutACT2OPro.Index = 9
		Me.mnuAboutACT2OPro.Text = "About torvolio Sync"
		'popupfieldoptions
		Me.popupfieldoptions.Index = 3
		Me.popupfieldoptions.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.popupClearOutlookEntry})
		Me.popupfieldoptions.Text = "popupfieldoptions"
		Me.popupfieldoptions.Visible = False
		'popupClearOutlookEntry
		Me.popupClearOutlookEntry.Index = 0
		Me.popupClearOutlookEntry.Text = "Clear Outlook Entry"
		'popupOutlookUserFields
		Me.popupOutlookUserFields.Index = 4
		Me.popupOutlookUserFields.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Addoutlookuserdefinedfield, Me.RemoveOutlookUserDefineField, Me.RetrieveUserProperties})
		Me.popupOutlookUserFields.Text = "popupOutlookUserFields"
		Me.popupOutlookUserFields.Visible = False
		'Addoutlookuserdefinedfield
		Me.Addoutlookuserdefinedfield.Index = 0
		Me.Addoutlookuserdefinedfield.Text = "Add Outlook User Defined Field"
		'RemoveOutlookUserDefineField
		Me.RemoveOutlookUserDefineField.Index = 1
		Me.RemoveOutlookUserDefineField.Text = "Remove Outlook User Defined Field"
		'RetrieveUserProperties
		Me.RetrieveUserProperties.Index = 2
		Me.RetrieveUserProperties.Text = "Retrieve User Properties from Existing Contacts"
		'mnuRegistration
		Me.mnuRegistration.Index = 5
		Me.mnuRegistration.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuPurchase, Me.MenuItem95, Me.MenuItem94})
		Me.mnuRegistration.Text = "Registration"
		'mnuPurchase
		Me.mnuPurchase.Index = 0
		Me.mnuPurchase.Text = "Purchase"
		'MenuItem95
		Me.MenuItem95.Index = 1
		Me.MenuItem95.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuLActivation1, Me.MenuLActivation3, Me.MenuLActivation5, Me.MenuLActivation10, Me.MenuLActivation25, Me.MenuLActivation50, Me.MenuItem64, Me.MenuItem96, Me.MenuLActivateCurrent})
		Me.MenuItem95.Text = "Request License Activation"
		'MenuLActivation1
		Me.MenuLActivation1.Index = 0
		Me.MenuLActivation1.Text = "Activate 1-User License"
		'MenuLActivation3
		Me.MenuLActivation3.Index = 1
		Me.MenuLActivation3.Text = "Activate 3-User License"
		Me.MenuLActivation3.Visible = False
		'MenuLActivation5
		Me.MenuLActivation5.Index = 2
		Me.MenuLActivation5.Text = "Activate 5-User License"
		'MenuLActivation10
		Me.MenuLActivation10.Index = 3
		Me.MenuLActivation10.Text = "Activate 10-User License"
		'MenuLActivation25
		Me.MenuLActivation25.Index = 4
		Me.MenuLActivation25.Text = "Activate 25-User License"
		'MenuLActivation50
		Me.MenuLActivation50.Index = 5
		Me.MenuLActivation50.Text = "Activate 50-User License"
		'MenuItem64
		Me.MenuItem64.Index = 6
		Me.MenuItem64.Text = "Activate 100-User License"
		Me.MenuItem64.Visible = False
		'MenuItem96
		Me.MenuItem96.Index = 7
		Me.MenuItem96.Text = "Activate More than 100 user configuration"
		Me.MenuItem96.Visible = False
		'MenuLActivateCurrent
		Me.MenuLActivateCurrent.Index = 8
		Me.MenuLActivateCurrent.Text = "Re-Activate Current License"
		Me.MenuLActivateCurrent.Visible = False
		'MenuItem94
		Me.MenuItem94.Index = 2
		Me.MenuItem94.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuReactivateLicenseUnlockCode, Me.MenuUnlock1, Me.MenuUnlock5, Me.MenuUnlock10, Me.MenuUnlock25, Me.MenuUnlock50, Me.MenuItem62})
		Me.MenuItem94.Text = "Enter Unlock Code"
		'MenuReactivateLicenseUnlockCode
		Me.MenuReactivateLicenseUnlockCode.Index = 0
		Me.MenuReactivateLicenseUnlockCode.Text = "Reactivate License"
		Me.MenuReactivateLicenseUnlockCode.Visible = False
		'MenuUnlock1
		Me.MenuUnlock1.Index = 1
		Me.MenuUnlock1.Text = "1-User License"
		'MenuUnlock5
		Me.MenuUnlock5.Index = 2
		Me.MenuUnlock5.Text = "5-User License"
		'MenuUnlock10
		Me.MenuUnlock10.Index = 3
		Me.MenuUnlock10.Text = "10-User License"
		'MenuUnlock25
		Me.MenuUnlock25.Index = 4
		Me.MenuUnlock25.Text = "25-User License"
		'MenuUnlock50
		Me.MenuUnlock50.Index = 5
		Me.MenuUnlock50.Text = "50-User License"
		'MenuItem62
		Me.MenuItem62.Index = 6
		Me.MenuItem62.Text = "100-User License"
		Me.MenuItem62.Visible = False
		'StatusBar1
		Me.StatusBar1.Location = New System.Drawing.Point(0, 1309)
		Me.StatusBar1.Name = "StatusBar1"
		Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.InfoPanel, Me.StatusBarPanel1, Me.StatusBarPanel2})
		Me.StatusBar1.ShowPanels = True
		Me.StatusBar1.Size = New System.Drawing.Size(2164, 50)
		Me.StatusBar1.SizingGrip = False
		Me.StatusBar1.TabIndex = 15
		'InfoPanel
		Me.InfoPanel.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
		Me.InfoPanel.Name = "InfoPanel"
		Me.InfoPanel.Width = 721
		'StatusBarPanel1
		Me.StatusBarPanel1.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
		Me.StatusBarPanel1.Name = "StatusBarPanel1"
		Me.StatusBarPanel1.Width = 721
		'StatusBarPanel2
		Me.StatusBarPanel2.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
		Me.StatusBarPanel2.Name = "StatusBarPanel2"
		Me.StatusBarPanel2.Width = 721
		'ViewButton
		Me.ViewButton.BackColor = System.Drawing.SystemColors.Control
		Me.ViewButton.ImageAlign = System.Drawing.ContentAlignment.TopCenter
		Me.ViewButton.Location = New System.Drawing.Point(10, 10)
		Me.ViewButton.Name = "ViewButton"
		Me.ViewButton.Size = New System.Drawing.Size(149, 96)
		Me.ViewButton.TabIndex = 16
		Me.ViewButton.Text = "Preview"
		Me.ViewButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.ViewButton.UseVisualStyleBackColor = False
		'CommandsImages
		Me.CommandsImages.ImageStream = CType(resources.GetObject("CommandsImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.CommandsImages.TransparentColor = System.Drawing.Color.Transparent
		Me.CommandsImages.Images.SetKeyName(0, "")
		Me.CommandsImages.Images.SetKeyName(1, "")
		'ACT_Field_Context_Menu
		Me.ACT_Field_Context_Menu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem19})
		'MenuItem19
		Me.MenuItem19.Index = 0
		Me.MenuItem19.Text = "Clear Outlook Map"
		'Outlook_Field_Context_Menu
		Me.Outlook_Field_Context_Menu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem20, Me.MenuItem21, Me.MenuItem22})
		'MenuItem20
		Me.MenuItem20.Index = 0
		Me.MenuItem20.Text = "Add Outlook User Field"
		'MenuItem21
		Me.MenuItem21.Index = 1
		Me.MenuItem21.Text = "Remove Selected Outlook User Field"
		'MenuItem22
		Me.MenuItem22.Index = 2
		Me.MenuItem22.Text = "Retrieve Outlook User Field From Outlook Contact"
		'txtAdminPassword
		Me.txtAdminPassword.Location = New System.Drawing.Point(1677, 21)
		Me.txtAdminPassword.Name = "txtAdminPassword"
		Me.txtAdminPassword.Size = New System.Drawing.Size(62, 38)
		Me.txtAdminPassword.TabIndex = 189
		Me.txtAdminPassword.Visible = False
		'OpenFileDialog2
		Me.OpenFileDialog2.FileName = "OpenFileDialog2"
		'OpenFileDialog3
		Me.OpenFileDialog3.FileName = "OpenFileDialog3"
		'lblCompaniesLabel
		Me.lblCompaniesLabel.AutoSize = True
		Me.lblCompaniesLabel.Location = New System.Drawing.Point(126, 9)
		Me.lblCompaniesLabel.Name = "lblCompaniesLabel"
		Me.lblCompaniesLabel.Size = New System.Drawing.Size(139, 13)
		Me.lblCompaniesLabel.TabIndex = 228
		Me.lblCompaniesLabel.Text = "Destination Company Folder"
		'chkCompaniesConvertEnabled
		Me.chkCompaniesConvertEnabled.BackColor = System.Drawing.Color.Transparent
		Me.chkCompaniesConvertEnabled.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkCompaniesConvertEnabled.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkCompaniesConvertEnabled.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkCompaniesConvertEnabled.Location = New System.Drawing.Point(3, 26)
		Me.chkCompaniesConvertEnabled.Name = "chkCompaniesConvertEnabled"
		Me.chkCompaniesConvertEnabled.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkCompaniesConvertEnabled.Size = New System.Drawing.Size(121, 20)
		Me.chkCompaniesConvertEnabled.TabIndex = 225
		Me.chkCompaniesConvertEnabled.Text = "Convert Companies"
		Me.chkCompaniesConvertEnabled.UseVisualStyleBackColor = False
		'TextEval2
		Me.TextEval2.AcceptsReturn = True
		Me.TextEval2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.TextEval2.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TextEval2.ForeColor = System.Drawing.Color.White
		Me.TextEval2.Location = New System.Drawing.Point(1755, 13)
		Me.TextEval2.Multiline = True
		Me.TextEval2.Name = "TextEval2"
		Me.TextEval2.Size = New System.Drawing.Size(676, 106)
		Me.TextEval2.TabIndex = 196
		Me.TextEval2.Text = "This is an Evaluation Copy"
		Me.TextEval2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.TextEval2.Visible = False
		'CheckBox2
		Me.CheckBox2.AutoSize = True
		Me.CheckBox2.Location = New System.Drawing.Point(58, 113)
		Me.CheckBox2.Name = "CheckBox2"
		Me.CheckBox2.Size = New System.Drawing.Size(350, 17)
		Me.CheckBox2.TabIndex = 219
		Me.CheckBox2.Text = "Remove only Items created by torvolio Synchronizer Advanced Edition"
		Me.CheckBox2.UseVisualStyleBackColor = True
		'CheckBox3
		Me.CheckBox3.AutoSize = True
		Me.CheckBox3.Location = New System.Drawing.Point(58, 95)
		Me.CheckBox3.Name = "CheckBox3"
		Me.CheckBox3.Size = New System.Drawing.Size(459, 17)
		Me.CheckBox3.TabIndex = 218
		Me.CheckBox3.Text = "Enable Removal of Outlook activities related to Contact (Act! Activities will not " &
    "be removed)"
		Me.CheckBox3.UseVisualStyleBackColor = True
		'CheckBox4
		Me.CheckBox4.AutoSize = True
		Me.CheckBox4.Location = New System.Drawing.Point(32, 78)
		Me.CheckBox4.Name = "CheckBox4"
		Me.CheckBox4.Size = New System.Drawing.Size(485, 17)
		Me.CheckBox4.TabIndex = 215
		Me.CheckBox4.Text = "Enable Removal of Outlook Contacts not in Group/Subgroup (Act! Contacts will not " &
    "be removed)"
		Me.CheckBox4.UseVisualStyleBackColor = True
		'TextBox2
		Me.TextBox2.Location = New System.Drawing.Point(314, 31)
		Me.TextBox2.Name = "TextBox2"
		Me.TextBox2.Size = New System.Drawing.Size(76, 38)
		Me.TextBox2.TabIndex = 4
		Me.TextBox2.Visible = False
		'CheckBox5
		Me.CheckBox5.Location = New System.Drawing.Point(58, 51)
		Me.CheckBox5.Name = "CheckBox5"
		Me.CheckBox5.Size = New System.Drawing.Size(188, 16)
		Me.CheckBox5.TabIndex = 3
		Me.CheckBox5.Text = "Convert Subgroups"
		'Button11
		Me.Button11.Location = New System.Drawing.Point(206, 27)
		Me.Button11.Name = "Button11"
		Me.Button11.Size = New System.Drawing.Size(96, 20)
		Me.Button11.TabIndex = 2
		Me.Button11.Text = "Select Group"
		'Label53
		Me.Label53.Location = New System.Drawing.Point(6, 11)
		Me.Label53.Name = "Label53"
		Me.Label53.Size = New System.Drawing.Size(96, 16)
		Me.Label53.TabIndex = 1
		Me.Label53.Text = "Group Selected"
		'TextBox3
		Me.TextBox3.Location = New System.Drawing.Point(32, 27)
		Me.TextBox3.Name = "TextBox3"
		Me.TextBox3.ReadOnly = True
		Me.TextBox3.Size = New System.Drawing.Size(168, 38)
		Me.TextBox3.TabIndex = 0
		'txtSettingsPassword
		Me.txtSettingsPassword.Location = New System.Drawing.Point(1352, 96)
		Me.txtSettingsPassword.Name = "txtSettingsPassword"
		Me.txtSettingsPassword.Size = New System.Drawing.Size(104, 38)
		Me.txtSettingsPassword.TabIndex = 197
		Me.txtSettingsPassword.Visible = False
		'TextBox17
		Me.TextBox17.Location = New System.Drawing.Point(343, 46)
		Me.TextBox17.Multiline = True
		Me.TextBox17.Name = "TextBox17"
		Me.TextBox17.Size = New System.Drawing.Size(278, 50)
		Me.TextBox17.TabIndex = 223
		Me.TextBox17.Text = "All activities related to the Group are already synched. Only select All Activitie" &
    "s if you want to sync activities not related to Group."
		Me.TextBox17.Visible = False
		'chkGroupSyncAllActivities
		Me.chkGroupSyncAllActivities.AutoSize = True
		Me.chkGroupSyncAllActivities.Location = New System.Drawing.Point(341, 25)
		Me.chkGroupSyncAllActivities.Name = "chkGroupSyncAllActivities"
		Me.chkGroupSyncAllActivities.Size = New System.Drawing.Size(151, 17)
		Me.chkGroupSyncAllActivities.TabIndex = 220
		Me.chkGroupSyncAllActivities.Text = "Synchronize ALL Activities"
		Me.chkGroupSyncAllActivities.UseVisualStyleBackColor = True
		Me.chkGroupSyncAllActivities.Visible = False
		'chkConvertSubgroups
		Me.chkConvertSubgroups.Location = New System.Drawing.Point(322, 155)
		Me.chkConvertSubgroups.Name = "chkConvertSubgroups"
		Me.chkConvertSubgroups.Size = New System.Drawing.Size(188, 16)
		Me.chkConvertSubgroups.TabIndex = 3
		Me.chkConvertSubgroups.Text = "Convert Subgroups"
		Me.chkConvertSubgroups.Visible = False
		'SelectGroup
		Me.SelectGroup.Location = New System.Drawing.Point(206, 27)
		Me.SelectGroup.Name = "SelectGroup"
		Me.SelectGroup.Size = New System.Drawing.Size(96, 20)
		Me.SelectGroup.TabIndex = 2
		Me.SelectGroup.Text = "Select Group"
		'Label11
		Me.Label11.Location = New System.Drawing.Point(6, 10)
		Me.Label11.Name = "Label11"
		Me.Label11.Size = New System.Drawing.Size(154, 17)
		Me.Label11.TabIndex = 1
		Me.Label11.Text = "Contact Group Selected"
		'ContextMenuStrip1
		Me.ContextMenuStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
		Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DdddddToolStripMenuItem})
		Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
		Me.ContextMenuStrip1.Size = New System.Drawing.Size(205, 52)
		'DdddddToolStripMenuItem
		Me.DdddddToolStripMenuItem.Name = "DdddddToolStripMenuItem"
		Me.DdddddToolStripMenuItem.Size = New System.Drawing.Size(204, 48)
		Me.DdddddToolStripMenuItem.Text = "dddddd"
		'OpenFileDialog4
		Me.OpenFileDialog4.FileName = "OpenFileDialog4"
		'Button6
		Me.Button6.BackColor = System.Drawing.SystemColors.Control
		Me.Button6.Image = CType(resources.GetObject("Button6.Image"), System.Drawing.Image)
		Me.Button6.ImageAlign = System.Drawing.ContentAlignment.TopCenter
		Me.Button6.Location = New System.Drawing.Point(174, 10)
		Me.Button6.Name = "Button6"
		Me.Button6.Size = New System.Drawing.Size(216, 96)
		Me.Button6.TabIndex = 22
		Me.Button6.Text = "Synchronize"
		Me.Button6.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.Button6.UseVisualStyleBackColor = False
		'frmMain
		Me.AutoScaleBaseSize = New System.Drawing.Size(13, 31)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(2164, 1359)
		Me.Controls.Add(Me.QuickCustomMap)
		Me.Controls.Add(Me.txtSettingsPassword)
		Me.Controls.Add(Me.txtAdminPassword)
		Me.Controls.Add(Me.TextEval2)
		Me.Controls.Add(Me.txtAdminUsername)
		Me.Controls.Add(Me.txtDatabase)
		Me.Controls.Add(Me.Button6)
		Me.Controls.Add(Me.ViewButton)
		Me.Controls.Add(Me.StatusBar1)
		Me.Controls.Add(Me.BrowseForDatabase)
		Me.Controls.Add(Me.lblACTUsername)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.SSTab1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 41)
		Me.MaximizeBox = False
		Me.Name = "frmMain"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "torvolio Sync for Act! and Exchange/Outlook"
		Me.SSTab1.ResumeLayout(False)
		Me.TabPage1.ResumeLayout(False)
		Me.TabControl1.ResumeLayout(False)
		Me.TabPage3.ResumeLayout(False)
		Me.TabPage3.PerformLayout()
		Me.GroupProcessingOrder.ResumeLayout(False)
		Me.GroupProcessingOrder.PerformLayout()
		Me.TestRightClickMenu.ResumeLayout(False)
		CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
		Me.frameServerOptions.ResumeLayout(False)
		Me.frameServerOptions.PerformLayout()
		Me.frameOutlookProfile.ResumeLayout(False)
		Me.frameOutlookProfile.PerformLayout()
		Me.frameExchange.ResumeLayout(False)
		Me.frameExchange.PerformLayout()
		CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
		Me.TabPage4.ResumeLayout(False)
		Me.TabPage4.PerformLayout()
		Me.frameGroupConvert.ResumeLayout(False)
		Me.frameGroupConvert.PerformLayout()
		Me.frameCalendarMashup.ResumeLayout(False)
		Me.frameCalendarMashup.PerformLayout()
		Me.menuOutlookCategories.ResumeLayout(False)
		Me.frameNoContactsWillBeConverted.ResumeLayout(False)
		Me.frameNoContactsWillBeConverted.PerformLayout()
		Me.frameOnlyPrivateContacts.ResumeLayout(False)
		Me.frameOnlyPrivateContacts.PerformLayout()
		Me.frameConvertAll.ResumeLayout(False)
		Me.frameConvertCalendar.ResumeLayout(False)
		Me.frameActivitesNote.ResumeLayout(False)
		Me.TabPage13.ResumeLayout(False)
		Me.TabPage13.PerformLayout()
		Me.TabPage10.ResumeLayout(False)
		Me.TabPage10.PerformLayout()
		Me.TabPage5.ResumeLayout(False)
		Me.TabPage5.PerformLayout()
		Me.CalOrTaskMenu.ResumeLayout(False)
		Me.TabPage20.ResumeLayout(False)
		Me.TabPage20.PerformLayout()
		Me.TabPage16.ResumeLayout(False)
		Me.TabPage16.PerformLayout()
		Me.TabPage17.ResumeLayout(False)
		Me.TabPage17.PerformLayout()
		Me.TabControl3.ResumeLayout(False)
		Me.TabPage12.ResumeLayout(False)
		Me.TabPage12.PerformLayout()
		Me.TabPage14.ResumeLayout(False)
		Me.TabPage14.PerformLayout()
		Me.TabPage19.ResumeLayout(False)
		Me.TabPage19.PerformLayout()
		Me.TabPage18.ResumeLayout(False)
		Me.TabPage18.PerformLayout()
		Me.TabPage27.ResumeLayout(False)
		Me.TabControl7.ResumeLayout(False)
		Me.TabPage39.ResumeLayout(False)
		Me.TabPage39.PerformLayout()
		Me.TabPage40.ResumeLayout(False)
		Me.TabControl5.ResumeLayout(False)
		Me.TabPage28.ResumeLayout(False)
		Me.TabPage28.PerformLayout()
		CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
		Me.TabPage29.ResumeLayout(False)
		Me.TabPage29.PerformLayout()
		Me.grpEmailParsingStrategy.ResumeLayout(False)
		Me.grpEmailParsingStrategy.PerformLayout()
		Me.TabControl11.ResumeLayout(False)
		Me.TabPage53.ResumeLayout(False)
		Me.mnuEmailParsingStrategy.ResumeLayout(False)
		Me.TabPage55.ResumeLayout(False)
		Me.grpEmailAutoCreateContactOption.ResumeLayout(False)
		Me.grpEmailAutoCreateContactOption.PerformLayout()
		Me.grpSubjectDelimiters.ResumeLayout(False)
		Me.grpSubjectDelimiters.PerformLayout()
		Me.TabPage38.ResumeLayout(False)
		Me.TabPage38.PerformLayout()
		Me.TabPage43.ResumeLayout(False)
		Me.TabPage43.PerformLayout()
		Me.TabPage32.ResumeLayout(False)
		Me.TabPage32.PerformLayout()
		Me.GroupBox1.ResumeLayout(False)
		Me.GroupBox1.PerformLayout()
		Me.GroupBox3.ResumeLayout(False)
		Me.GroupBox3.PerformLayout()
		Me.GroupBox2.ResumeLayout(False)
		Me.GroupBox2.PerformLayout()
		CType(Me.PicSelectSentItemsDestination, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PicSelectInboxDestination, System.ComponentModel.ISupportInitialize).EndInit()
		Me.TabPage44.ResumeLayout(False)
		Me.TabControl9.ResumeLayout(False)
		Me.TabPage45.ResumeLayout(False)
		Me.TabControl10.ResumeLayout(False)
		Me.TabPage47.ResumeLayout(False)
		Me.TabPage47.PerformLayout()
		Me.grpParseScheduleActivityStaticNewContact.ResumeLayout(False)
		Me.grpParseScheduleActivityStaticNewContact.PerformLayout()
		Me.TabPage48.ResumeLayout(False)
		Me.TabPage48.PerformLayout()
		Me.grpParseOpportunityNewContact.ResumeLayout(False)
		Me.grpParseOpportunityNewContact.PerformLayout()
		Me.TabPage49.ResumeLayout(False)
		Me.TabPage49.PerformLayout()
		Me.GroupFormRoundRobin.ResumeLayout(False)
		Me.GroupFormRoundRobin.PerformLayout()
		Me.mnuFormParseRoundRobbinUsers.ResumeLayout(False)
		Me.GroupFormContactFieldValue.ResumeLayout(False)
		Me.GroupFormContactFieldValue.PerformLayout()
		Me.mnuFormPostFieldsToCompare.ResumeLayout(False)
		Me.TabPage46.ResumeLayout(False)
		Me.TabPage46.PerformLayout()
		Me.grpParseActivityUpdate.ResumeLayout(False)
		Me.grpParseActivityUpdate.PerformLayout()
		Me.TabPage51.ResumeLayout(False)
		Me.grpParseSetEmailCategories.ResumeLayout(False)
		Me.grpParseSetEmailCategories.PerformLayout()
		Me.TabPage31.ResumeLayout(False)
		Me.TabPage9.ResumeLayout(False)
		Me.TabPage9.PerformLayout()
		Me.TabPage2.ResumeLayout(False)
		Me.TabControl2.ResumeLayout(False)
		Me.TabPage6.ResumeLayout(False)
		Me.TabPage6.PerformLayout()
		Me.mnuFieldMappingRightClick.ResumeLayout(False)
		Me.TabPage7.ResumeLayout(False)
		Me.TabPage7.PerformLayout()
		Me.TabPage8.ResumeLayout(False)
		Me.TabPage8.PerformLayout()
		Me.TabPage21.ResumeLayout(False)
		Me.TabControl4.ResumeLayout(False)
		Me.TabPage22.ResumeLayout(False)
		Me.TabPage22.PerformLayout()
		Me.TabPage26.ResumeLayout(False)
		Me.TabPage26.PerformLayout()
		Me.TabPage23.ResumeLayout(False)
		Me.TabPage23.PerformLayout()
		Me.TabPage24.ResumeLayout(False)
		Me.TabPage24.PerformLayout()
		Me.TabPage25.ResumeLayout(False)
		Me.TabPage25.PerformLayout()
		Me.TabPage15.ResumeLayout(False)
		Me.TabPage15.PerformLayout()
		Me.TabPage11.ResumeLayout(False)
		Me.TabPage11.PerformLayout()
		Me.TabPage33.ResumeLayout(False)
		Me.TabControl8.ResumeLayout(False)
		Me.TabPage30.ResumeLayout(False)
		Me.TabControl6.ResumeLayout(False)
		Me.TabPage34.ResumeLayout(False)
		Me.TabPage35.ResumeLayout(False)
		Me.TabPage36.ResumeLayout(False)
		Me.TabPage36.PerformLayout()
		Me.TabPage42.ResumeLayout(False)
		Me.TabPage42.PerformLayout()
		Me.TabPage41.ResumeLayout(False)
		Me.TabPage41.PerformLayout()
		Me.TabPage37.ResumeLayout(False)
		Me.TabPage37.PerformLayout()
		Me.TabPage50.ResumeLayout(False)
		Me.TabPage50.PerformLayout()
		Me.grpEmailAttachmentsStrategy.ResumeLayout(False)
		Me.grpEmailAttachmentsStrategy.PerformLayout()
		CType(Me.InfoPanel, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ContextMenuStrip1.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub

End Class
