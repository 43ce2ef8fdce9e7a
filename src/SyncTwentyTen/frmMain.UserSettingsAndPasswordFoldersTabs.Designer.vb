Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.MenuItem218 = New System.Windows.Forms.MenuItem()
        Me.MenuItem220 = New System.Windows.Forms.MenuItem()
        Me.MenuItem219 = New System.Windows.Forms.MenuItem()
        Me.MenuItem145 = New System.Windows.Forms.MenuItem()
        Me.MenuItem38 = New System.Windows.Forms.MenuItem()
        Me.MenuItem15 = New System.Windows.Forms.MenuItem()
        Me.MenuItem13 = New System.Windows.Forms.MenuItem()
        Me.MenuItem10 = New System.Windows.Forms.MenuItem()
        Me.mnuCustomUsers = New System.Windows.Forms.MenuItem()
        Me.MenuItem124 = New System.Windows.Forms.MenuItem()
        Me.MenuItem46 = New System.Windows.Forms.MenuItem()
        Me.MenuChangeAdminLogin = New System.Windows.Forms.MenuItem()
        Me.MenuChangeDatabasePath = New System.Windows.Forms.MenuItem()
        Me.MenuDet6 = New System.Windows.Forms.MenuItem()
        Me.MenuItem11 = New System.Windows.Forms.MenuItem()
        Me.MenuItem186 = New System.Windows.Forms.MenuItem()
        Me.MenuItem185 = New System.Windows.Forms.MenuItem()
        Me.MenuItem224 = New System.Windows.Forms.MenuItem()
        Me.MenuItem204 = New System.Windows.Forms.MenuItem()
        Me.MenuItem205 = New System.Windows.Forms.MenuItem()
        Me.MenuDet7 = New System.Windows.Forms.MenuItem()
        Me.MenuAdd1Year = New System.Windows.Forms.MenuItem()
        Me.MenuItem180 = New System.Windows.Forms.MenuItem()
        Me.MenuItem178 = New System.Windows.Forms.MenuItem()
        Me.MenuItem172 = New System.Windows.Forms.MenuItem()
        Me.MenuItem175 = New System.Windows.Forms.MenuItem()
        Me.MenuItem187 = New System.Windows.Forms.MenuItem()
        Me.MenuItem188 = New System.Windows.Forms.MenuItem()
        Me.MenuItem179 = New System.Windows.Forms.MenuItem()
        Me.MenuItem171 = New System.Windows.Forms.MenuItem()
        Me.MenuItem169 = New System.Windows.Forms.MenuItem()
        Me.MenuItem189 = New System.Windows.Forms.MenuItem()
        Me.MenuItem190 = New System.Windows.Forms.MenuItem()
        Me.MenuAdminAddUserLicenses = New System.Windows.Forms.MenuItem()
        Me.MenuItem16 = New System.Windows.Forms.MenuItem()
        Me.MenuItem25 = New System.Windows.Forms.MenuItem()
        Me.MenuItem42 = New System.Windows.Forms.MenuItem()
        Me.MenuItem29 = New System.Windows.Forms.MenuItem()
        Me.MenuItem30 = New System.Windows.Forms.MenuItem()
        Me.MenuItem23 = New System.Windows.Forms.MenuItem()
        Me.MenuItem24 = New System.Windows.Forms.MenuItem()
        Me.MenuItem17 = New System.Windows.Forms.MenuItem()
        Me.MenuItem121 = New System.Windows.Forms.MenuItem()
        Me.MenuItem27 = New System.Windows.Forms.MenuItem()
        Me.MenuItem28 = New System.Windows.Forms.MenuItem()
        Me.MenuItem41 = New System.Windows.Forms.MenuItem()
        Me.MenuItem47 = New System.Windows.Forms.MenuItem()
        Me.MenuItem203 = New System.Windows.Forms.MenuItem()
        Me.MenuItem202 = New System.Windows.Forms.MenuItem()
        Me.MenuRemoveDuplicateUser = New System.Windows.Forms.MenuItem()
        Me.MenuItem48 = New System.Windows.Forms.MenuItem()
        Me.MenuItem33 = New System.Windows.Forms.MenuItem()
        Me.MenuItem128 = New System.Windows.Forms.MenuItem()
        Me.MenuItem144 = New System.Windows.Forms.MenuItem()
        Me.MenuItem141 = New System.Windows.Forms.MenuItem()
        Me.MenuItem183 = New System.Windows.Forms.MenuItem()
        Me.MenuItem182 = New System.Windows.Forms.MenuItem()
        Me.MenuItem212 = New System.Windows.Forms.MenuItem()
        Me.MenuItem5 = New System.Windows.Forms.MenuItem()
        Me.MenuItem32 = New System.Windows.Forms.MenuItem()
        Me.MenuItem55 = New System.Windows.Forms.MenuItem()
        Me.MenuItem56 = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.MenuItem50 = New System.Windows.Forms.MenuItem()
        Me.MenuItem80 = New System.Windows.Forms.MenuItem()
        Me.MenuItem85 = New System.Windows.Forms.MenuItem()
        Me.MenuItem87 = New System.Windows.Forms.MenuItem()
        Me.MenuItem88 = New System.Windows.Forms.MenuItem()
        Me.MenuItem66 = New System.Windows.Forms.MenuItem()
        Me.MenuItem67 = New System.Windows.Forms.MenuItem()
        Me.MenuItem68 = New System.Windows.Forms.MenuItem()
        Me.MenuItem52 = New System.Windows.Forms.MenuItem()
        Me.MenuItem18 = New System.Windows.Forms.MenuItem()
        Me.MenuItem154 = New System.Windows.Forms.MenuItem()
        Me.MenuItem35 = New System.Windows.Forms.MenuItem()
        Me.mnuProcessingLogMaxDays = New System.Windows.Forms.MenuItem()
        Me.MenuItem159 = New System.Windows.Forms.MenuItem()
        Me.MenuItem86 = New System.Windows.Forms.MenuItem()
        Me.MenuItem60 = New System.Windows.Forms.MenuItem()
        Me.MenuItem97 = New System.Windows.Forms.MenuItem()
        Me.MenuItem51 = New System.Windows.Forms.MenuItem()
        Me.MenuDel1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem90 = New System.Windows.Forms.MenuItem()
        Me.MenuItem92 = New System.Windows.Forms.MenuItem()
        Me.MenuItem93 = New System.Windows.Forms.MenuItem()
        Me.MenuItem65 = New System.Windows.Forms.MenuItem()
        Me.MenuItem126 = New System.Windows.Forms.MenuItem()
        Me.MenuItem72 = New System.Windows.Forms.MenuItem()
        Me.MenuItem201 = New System.Windows.Forms.MenuItem()
        Me.MenuItem77 = New System.Windows.Forms.MenuItem()
        Me.MenuItem76 = New System.Windows.Forms.MenuItem()
        Me.MenuRemoveIndexTables = New System.Windows.Forms.MenuItem()
        Me.MenuItem200 = New System.Windows.Forms.MenuItem()
        Me.MenuDel2 = New System.Windows.Forms.MenuItem()
        Me.MenuRegenerateContactBodyText = New System.Windows.Forms.MenuItem()
        Me.MenuRemNotesFromACT = New System.Windows.Forms.MenuItem()
        Me.MenuItem69 = New System.Windows.Forms.MenuItem()
        Me.MenuItem75 = New System.Windows.Forms.MenuItem()
        Me.MenuItem89 = New System.Windows.Forms.MenuItem()
        Me.MenuDel3 = New System.Windows.Forms.MenuItem()
        Me.MenuOutlookExchangeTools = New System.Windows.Forms.MenuItem()
        Me.MenuItem157 = New System.Windows.Forms.MenuItem()
        Me.MenuItem163 = New System.Windows.Forms.MenuItem()
        Me.MenuItem170 = New System.Windows.Forms.MenuItem()
        Me.MenuItem168 = New System.Windows.Forms.MenuItem()
        Me.MenuItem166 = New System.Windows.Forms.MenuItem()
        Me.MenuItem45 = New System.Windows.Forms.MenuItem()
        Me.MenuItem49 = New System.Windows.Forms.MenuItem()
        Me.MenuItem61 = New System.Windows.Forms.MenuItem()
        Me.MenuItem53 = New System.Windows.Forms.MenuItem()
        Me.MenuItem70 = New System.Windows.Forms.MenuItem()
        Me.MenuItem71 = New System.Windows.Forms.MenuItem()
        Me.MenuItem181 = New System.Windows.Forms.MenuItem()
        Me.MenuItem40 = New System.Windows.Forms.MenuItem()
        Me.MenuDel4 = New System.Windows.Forms.MenuItem()
        Me.MenuACTTools = New System.Windows.Forms.MenuItem()
        Me.MenuItem173 = New System.Windows.Forms.MenuItem()
        Me.MenuItem174 = New System.Windows.Forms.MenuItem()
        Me.MenuItem156 = New System.Windows.Forms.MenuItem()
        Me.MenuItem165 = New System.Windows.Forms.MenuItem()
        Me.MenuItem158 = New System.Windows.Forms.MenuItem()
        Me.MenuItem167 = New System.Windows.Forms.MenuItem()
        Me.MenuItem54 = New System.Windows.Forms.MenuItem()
        Me.MenuItem58 = New System.Windows.Forms.MenuItem()
        Me.MenuItem78 = New System.Windows.Forms.MenuItem()
        Me.MenuItem63 = New System.Windows.Forms.MenuItem()
        Me.MenuItem73 = New System.Windows.Forms.MenuItem()
        Me.MenuItem79 = New System.Windows.Forms.MenuItem()
        Me.MenuItem184 = New System.Windows.Forms.MenuItem()
        Me.MenuItem109 = New System.Windows.Forms.MenuItem()
        Me.MenuItem227 = New System.Windows.Forms.MenuItem()
        Me.MenuItem193 = New System.Windows.Forms.MenuItem()
        Me.MenuItem192 = New System.Windows.Forms.MenuItem()
        Me.MenuItem194 = New System.Windows.Forms.MenuItem()
        Me.MenuItem195 = New System.Windows.Forms.MenuItem()
        Me.MenuItem198 = New System.Windows.Forms.MenuItem()
        Me.MenuItem197 = New System.Windows.Forms.MenuItem()
        Me.MenuItem226 = New System.Windows.Forms.MenuItem()
        Me.MenuItem196 = New System.Windows.Forms.MenuItem()
        Me.MenuItem228 = New System.Windows.Forms.MenuItem()
        Me.MenuItem98 = New System.Windows.Forms.MenuItem()
        Me.MenuItem83 = New System.Windows.Forms.MenuItem()
        Me.MenuItem147 = New System.Windows.Forms.MenuItem()
        Me.MenuItem146 = New System.Windows.Forms.MenuItem()
        Me.MenuItem148 = New System.Windows.Forms.MenuItem()
        Me.MenuItem149 = New System.Windows.Forms.MenuItem()
        Me.MenuItem155 = New System.Windows.Forms.MenuItem()
        Me.MenuItem221 = New System.Windows.Forms.MenuItem()
        Me.MenuItem222 = New System.Windows.Forms.MenuItem()
        Me.MenuItem206 = New System.Windows.Forms.MenuItem()
        Me.MenuItem108 = New System.Windows.Forms.MenuItem()
        Me.MenuItem191 = New System.Windows.Forms.MenuItem()
        Me.MenuItem207 = New System.Windows.Forms.MenuItem()
        Me.MenuItem208 = New System.Windows.Forms.MenuItem()
        Me.MenuItem209 = New System.Windows.Forms.MenuItem()
        Me.MenuItem210 = New System.Windows.Forms.MenuItem()
        Me.MenuItem211 = New System.Windows.Forms.MenuItem()
        Me.MenuItem57 = New System.Windows.Forms.MenuItem()
        Me.MenuItem133 = New System.Windows.Forms.MenuItem()
        Me.MenuItem225 = New System.Windows.Forms.MenuItem()
        Me.MenuItem223 = New System.Windows.Forms.MenuItem()
        Me.MenuItem81 = New System.Windows.Forms.MenuItem()
        Me.MenuItem161 = New System.Windows.Forms.MenuItem()
        Me.MenuItem176 = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.MenuItem160 = New System.Windows.Forms.MenuItem()
        Me.MenuItem112 = New System.Windows.Forms.MenuItem()
        Me.MenuItem110 = New System.Windows.Forms.MenuItem()
        Me.MenuItem111 = New System.Windows.Forms.MenuItem()
        Me.MenuItem82 = New System.Windows.Forms.MenuItem()
        Me.MenuItem142 = New System.Windows.Forms.MenuItem()
        Me.MenuItem143 = New System.Windows.Forms.MenuItem()
        Me.MenuItem99 = New System.Windows.Forms.MenuItem()
        Me.MenuItem100 = New System.Windows.Forms.MenuItem()
        Me.MenuItem101 = New System.Windows.Forms.MenuItem()
        Me.MenuItem102 = New System.Windows.Forms.MenuItem()
        Me.MenuItem103 = New System.Windows.Forms.MenuItem()
        Me.MenuItem104 = New System.Windows.Forms.MenuItem()
        Me.MenuItem136 = New System.Windows.Forms.MenuItem()
        Me.MenuItem137 = New System.Windows.Forms.MenuItem()
        Me.MenuItem138 = New System.Windows.Forms.MenuItem()
        Me.MenuItem139 = New System.Windows.Forms.MenuItem()
        Me.MenuItem140 = New System.Windows.Forms.MenuItem()
        Me.MenuItem135 = New System.Windows.Forms.MenuItem()
        Me.MenuItem105 = New System.Windows.Forms.MenuItem()
        Me.MenuItem106 = New System.Windows.Forms.MenuItem()
        Me.MenuItem151 = New System.Windows.Forms.MenuItem()
        Me.MenuItem107 = New System.Windows.Forms.MenuItem()
        Me.MenuItem114 = New System.Windows.Forms.MenuItem()
        Me.MenuItem113 = New System.Windows.Forms.MenuItem()
        Me.MenuItem115 = New System.Windows.Forms.MenuItem()
        Me.MenuItem117 = New System.Windows.Forms.MenuItem()
        Me.MenuItem118 = New System.Windows.Forms.MenuItem()
        Me.MenuItem116 = New System.Windows.Forms.MenuItem()
        Me.MenuItem119 = New System.Windows.Forms.MenuItem()
        Me.MenuItem120 = New System.Windows.Forms.MenuItem()
        Me.MenuItem129 = New System.Windows.Forms.MenuItem()
        Me.MenuItem130 = New System.Windows.Forms.MenuItem()
        Me.MenuItem131 = New System.Windows.Forms.MenuItem()
        Me.MenuItem231 = New System.Windows.Forms.MenuItem()
        Me.MenuItem232 = New System.Windows.Forms.MenuItem()
        Me.MenuItem233 = New System.Windows.Forms.MenuItem()
        Me.MenuItem234 = New System.Windows.Forms.MenuItem()
        Me.MenuItem37 = New System.Windows.Forms.MenuItem()
        Me.MenuItem164 = New System.Windows.Forms.MenuItem()
        Me.MenuItem39 = New System.Windows.Forms.MenuItem()
        Me.MenuItem43 = New System.Windows.Forms.MenuItem()
        Me.MenuItem123 = New System.Windows.Forms.MenuItem()
        Me.MenuItem125 = New System.Windows.Forms.MenuItem()
        Me.MenuItem127 = New System.Windows.Forms.MenuItem()
        Me.MenuItem132 = New System.Windows.Forms.MenuItem()
        Me.MenuItem150 = New System.Windows.Forms.MenuItem()
        Me.MenuItem74 = New System.Windows.Forms.MenuItem()
        Me.MenuItem152 = New System.Windows.Forms.MenuItem()
        Me.MenuItem153 = New System.Windows.Forms.MenuItem()
        Me.MenuItem199 = New System.Windows.Forms.MenuItem()
        Me.MenuItem162 = New System.Windows.Forms.MenuItem()
        Me.MenuItem26 = New System.Windows.Forms.MenuItem()
        Me.MenuItem84 = New System.Windows.Forms.MenuItem()
        Me.MenuItem91 = New System.Windows.Forms.MenuItem()
        Me.MenuDel5 = New System.Windows.Forms.MenuItem()
        Me.MenuEmailStatusNotifier = New System.Windows.Forms.MenuItem()
        Me.mnuHelp = New System.Windows.Forms.MenuItem()
        Me.mnuHelpTopics = New System.Windows.Forms.MenuItem()
        Me.mnuOnlineHelp = New System.Windows.Forms.MenuItem()
        Me.MenuItem59 = New System.Windows.Forms.MenuItem()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem6 = New System.Windows.Forms.MenuItem()
        Me.MenuItem9 = New System.Windows.Forms.MenuItem()
        Me.MenuItem7 = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.mnuSeparator = New System.Windows.Forms.MenuItem()
        Me.mnuAboutACT2OPro = New System.Windows.Forms.MenuItem()
        Me.popupfieldoptions = New System.Windows.Forms.MenuItem()
        Me.popupClearOutlookEntry = New System.Windows.Forms.MenuItem()
        Me.popupOutlookUserFields = New System.Windows.Forms.MenuItem()
        Me.Addoutlookuserdefinedfield = New System.Windows.Forms.MenuItem()
        Me.RemoveOutlookUserDefineField = New System.Windows.Forms.MenuItem()
        Me.RetrieveUserProperties = New System.Windows.Forms.MenuItem()
        Me.mnuRegistration = New System.Windows.Forms.MenuItem()
        Me.mnuPurchase = New System.Windows.Forms.MenuItem()
        Me.MenuItem95 = New System.Windows.Forms.MenuItem()
        Me.MenuLActivation1 = New System.Windows.Forms.MenuItem()
        Me.MenuLActivation3 = New System.Windows.Forms.MenuItem()
        Me.MenuLActivation5 = New System.Windows.Forms.MenuItem()
        Me.MenuLActivation10 = New System.Windows.Forms.MenuItem()
        Me.MenuLActivation25 = New System.Windows.Forms.MenuItem()
        Me.MenuLActivation50 = New System.Windows.Forms.MenuItem()
        Me.MenuItem64 = New System.Windows.Forms.MenuItem()
        Me.MenuItem96 = New System.Windows.Forms.MenuItem()
        Me.MenuLActivateCurrent = New System.Windows.Forms.MenuItem()
        Me.MenuItem94 = New System.Windows.Forms.MenuItem()
        Me.MenuReactivateLicenseUnlockCode = New System.Windows.Forms.MenuItem()
        Me.MenuUnlock1 = New System.Windows.Forms.MenuItem()
        Me.MenuUnlock5 = New System.Windows.Forms.MenuItem()
        Me.MenuUnlock10 = New System.Windows.Forms.MenuItem()
        Me.MenuUnlock25 = New System.Windows.Forms.MenuItem()
        Me.MenuUnlock50 = New System.Windows.Forms.MenuItem()
        Me.MenuItem62 = New System.Windows.Forms.MenuItem()
        Me.StatusBar1 = New System.Windows.Forms.StatusBar()
        Me.InfoPanel = New System.Windows.Forms.StatusBarPanel()
        Me.StatusBarPanel1 = New System.Windows.Forms.StatusBarPanel()
        Me.StatusBarPanel2 = New System.Windows.Forms.StatusBarPanel()
        Me.ViewButton = New System.Windows.Forms.Button()
        Me.CommandsImages = New System.Windows.Forms.ImageList(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ACT_Field_Context_Menu = New System.Windows.Forms.ContextMenu()
        Me.MenuItem19 = New System.Windows.Forms.MenuItem()
        Me.Outlook_Field_Context_Menu = New System.Windows.Forms.ContextMenu()
        Me.MenuItem20 = New System.Windows.Forms.MenuItem()
        Me.MenuItem21 = New System.Windows.Forms.MenuItem()
        Me.MenuItem22 = New System.Windows.Forms.MenuItem()
        Me.txtAdminPassword = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.OpenFileDialog2 = New System.Windows.Forms.OpenFileDialog()
        Me.OpenFileDialog3 = New System.Windows.Forms.OpenFileDialog()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.lblCompaniesLabel = New System.Windows.Forms.Label()
        Me.chkCompaniesConvertEnabled = New System.Windows.Forms.CheckBox()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.TextEval2 = New System.Windows.Forms.TextBox()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.txtSettingsPassword = New System.Windows.Forms.TextBox()
        Me.TextBox17 = New System.Windows.Forms.TextBox()
        Me.chkGroupSyncAllActivities = New System.Windows.Forms.CheckBox()
        Me.chkConvertSubgroups = New System.Windows.Forms.CheckBox()
        Me.SelectGroup = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DdddddToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFileDialog4 = New System.Windows.Forms.OpenFileDialog()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.SSTab1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupProcessingOrder.SuspendLayout()
        Me.TestRightClickMenu.SuspendLayout()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frameServerOptions.SuspendLayout()
        Me.frameOutlookProfile.SuspendLayout()
        Me.frameExchange.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        Me.frameGroupConvert.SuspendLayout()
        Me.frameCalendarMashup.SuspendLayout()
        Me.menuOutlookCategories.SuspendLayout()
        Me.frameNoContactsWillBeConverted.SuspendLayout()
        Me.frameOnlyPrivateContacts.SuspendLayout()
        Me.frameConvertAll.SuspendLayout()
        Me.frameConvertCalendar.SuspendLayout()
        Me.frameActivitesNote.SuspendLayout()
        Me.TabPage13.SuspendLayout()
        Me.TabPage10.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.CalOrTaskMenu.SuspendLayout()
        Me.TabPage20.SuspendLayout()
        Me.TabPage16.SuspendLayout()
        Me.TabPage17.SuspendLayout()
        Me.TabControl3.SuspendLayout()
        Me.TabPage12.SuspendLayout()
        Me.TabPage14.SuspendLayout()
        Me.TabPage19.SuspendLayout()
        Me.TabPage18.SuspendLayout()
        Me.TabPage27.SuspendLayout()
        Me.TabControl7.SuspendLayout()
        Me.TabPage39.SuspendLayout()
        Me.TabPage40.SuspendLayout()
        Me.TabControl5.SuspendLayout()
        Me.TabPage28.SuspendLayout()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage29.SuspendLayout()
        Me.grpEmailParsingStrategy.SuspendLayout()
        Me.TabControl11.SuspendLayout()
        Me.TabPage53.SuspendLayout()
        Me.mnuEmailParsingStrategy.SuspendLayout()
        Me.TabPage55.SuspendLayout()
        Me.grpEmailAutoCreateContactOption.SuspendLayout()
        Me.grpSubjectDelimiters.SuspendLayout()
        Me.TabPage38.SuspendLayout()
        Me.TabPage43.SuspendLayout()
        Me.TabPage32.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PicSelectSentItemsDestination, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicSelectInboxDestination, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage44.SuspendLayout()
        Me.TabControl9.SuspendLayout()
        Me.TabPage45.SuspendLayout()
        Me.TabControl10.SuspendLayout()
        Me.TabPage47.SuspendLayout()
        Me.grpParseScheduleActivityStaticNewContact.SuspendLayout()
        Me.TabPage48.SuspendLayout()
        Me.grpParseOpportunityNewContact.SuspendLayout()
        Me.TabPage49.SuspendLayout()
        Me.GroupFormRoundRobin.SuspendLayout()
        Me.mnuFormParseRoundRobbinUsers.SuspendLayout()
        Me.GroupFormContactFieldValue.SuspendLayout()
        Me.mnuFormPostFieldsToCompare.SuspendLayout()
        Me.TabPage46.SuspendLayout()
        Me.grpParseActivityUpdate.SuspendLayout()
        Me.TabPage51.SuspendLayout()
        Me.grpParseSetEmailCategories.SuspendLayout()
        Me.TabPage31.SuspendLayout()
        Me.TabPage9.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.mnuFieldMappingRightClick.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.TabPage21.SuspendLayout()
        Me.TabControl4.SuspendLayout()
        Me.TabPage22.SuspendLayout()
        Me.TabPage26.SuspendLayout()
        Me.TabPage23.SuspendLayout()
        Me.TabPage24.SuspendLayout()
        Me.TabPage25.SuspendLayout()
        Me.TabPage15.SuspendLayout()
        Me.TabPage11.SuspendLayout()
        Me.TabPage33.SuspendLayout()
        Me.TabControl8.SuspendLayout()
        Me.TabPage30.SuspendLayout()
        Me.TabControl6.SuspendLayout()
        Me.TabPage34.SuspendLayout()
        Me.TabPage35.SuspendLayout()
        Me.TabPage36.SuspendLayout()
        Me.TabPage42.SuspendLayout()
        Me.TabPage41.SuspendLayout()
        Me.TabPage37.SuspendLayout()
        Me.TabPage50.SuspendLayout()
        Me.grpEmailAttachmentsStrategy.SuspendLayout()
        CType(Me.InfoPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtAppointments_Folder
        '
        Me.txtAppointments_Folder.AcceptsReturn = True
        Me.txtAppointments_Folder.BackColor = System.Drawing.SystemColors.Window
        Me.txtAppointments_Folder.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAppointments_Folder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAppointments_Folder.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAppointments_Folder.Location = New System.Drawing.Point(166, 98)
        Me.txtAppointments_Folder.MaxLength = 0
        Me.txtAppointments_Folder.Name = "txtAppointments_Folder"
        Me.txtAppointments_Folder.ReadOnly = True
        Me.txtAppointments_Folder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAppointments_Folder.Size = New System.Drawing.Size(344, 38)
        Me.txtAppointments_Folder.TabIndex = 162
        '
        'txtTask_Folder
        '
        Me.txtTask_Folder.AcceptsReturn = True
        Me.txtTask_Folder.BackColor = System.Drawing.SystemColors.Window
        Me.txtTask_Folder.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTask_Folder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTask_Folder.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTask_Folder.Location = New System.Drawing.Point(166, 150)
        Me.txtTask_Folder.MaxLength = 0
        Me.txtTask_Folder.Name = "txtTask_Folder"
        Me.txtTask_Folder.ReadOnly = True
        Me.txtTask_Folder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTask_Folder.Size = New System.Drawing.Size(344, 38)
        Me.txtTask_Folder.TabIndex = 174
        '
        'AddProperty
        '
        Me.AddProperty.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AddProperty.BackColor = System.Drawing.SystemColors.Control
        Me.AddProperty.Cursor = System.Windows.Forms.Cursors.Default
        Me.AddProperty.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AddProperty.ForeColor = System.Drawing.SystemColors.ControlText
        Me.AddProperty.Location = New System.Drawing.Point(1635, 10)
        Me.AddProperty.Name = "AddProperty"
        Me.AddProperty.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AddProperty.Size = New System.Drawing.Size(112, 44)
        Me.AddProperty.TabIndex = 91
        Me.AddProperty.Text = "Add"
        Me.ToolTip1.SetToolTip(Me.AddProperty, "Add Outlook User Defined Field")
        Me.AddProperty.UseVisualStyleBackColor = False
        '
        'RemoveProperty
        '
        Me.RemoveProperty.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RemoveProperty.BackColor = System.Drawing.SystemColors.Control
        Me.RemoveProperty.Cursor = System.Windows.Forms.Cursors.Default
        Me.RemoveProperty.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RemoveProperty.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RemoveProperty.Location = New System.Drawing.Point(1752, 10)
        Me.RemoveProperty.Name = "RemoveProperty"
        Me.RemoveProperty.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RemoveProperty.Size = New System.Drawing.Size(143, 44)
        Me.RemoveProperty.TabIndex = 92
        Me.RemoveProperty.Text = "Remove"
        Me.ToolTip1.SetToolTip(Me.RemoveProperty, "Remove Selected User Fields")
        Me.RemoveProperty.UseVisualStyleBackColor = False
        '
        'RetrieveProperty
        '
        Me.RetrieveProperty.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RetrieveProperty.BackColor = System.Drawing.SystemColors.Control
        Me.RetrieveProperty.Cursor = System.Windows.Forms.Cursors.Default
        Me.RetrieveProperty.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RetrieveProperty.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RetrieveProperty.Location = New System.Drawing.Point(1898, 10)
        Me.RetrieveProperty.Name = "RetrieveProperty"
        Me.RetrieveProperty.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RetrieveProperty.Size = New System.Drawing.Size(153, 44)
        Me.RetrieveProperty.TabIndex = 93
        Me.RetrieveProperty.Text = "Retrieve"
        Me.ToolTip1.SetToolTip(Me.RetrieveProperty, "Retrieve User Fields from an Existing Contact")
        Me.RetrieveProperty.UseVisualStyleBackColor = False
        '
        'ResetFieldList
        '
        Me.ResetFieldList.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ResetFieldList.BackColor = System.Drawing.SystemColors.Control
        Me.ResetFieldList.Cursor = System.Windows.Forms.Cursors.Default
        Me.ResetFieldList.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ResetFieldList.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ResetFieldList.Location = New System.Drawing.Point(2161, 822)
        Me.ResetFieldList.Name = "ResetFieldList"
        Me.ResetFieldList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ResetFieldList.Size = New System.Drawing.Size(481, 43)
        Me.ResetFieldList.TabIndex = 94
        Me.ResetFieldList.Text = "Reset Field Mapping To Default"
        Me.ToolTip1.SetToolTip(Me.ResetFieldList, "Revert to the default field map")
        Me.ResetFieldList.UseVisualStyleBackColor = False
        Me.ResetFieldList.Visible = False
        '
        'txtContactFolder
        '
        Me.txtContactFolder.AcceptsReturn = True
        Me.txtContactFolder.BackColor = System.Drawing.SystemColors.Window
        Me.txtContactFolder.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtContactFolder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtContactFolder.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtContactFolder.Location = New System.Drawing.Point(166, 44)
        Me.txtContactFolder.MaxLength = 0
        Me.txtContactFolder.Name = "txtContactFolder"
        Me.txtContactFolder.ReadOnly = True
        Me.txtContactFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtContactFolder.Size = New System.Drawing.Size(344, 38)
        Me.txtContactFolder.TabIndex = 195
        '
        'chkIncludePrivate
        '
        Me.chkIncludePrivate.BackColor = System.Drawing.Color.Transparent
        Me.chkIncludePrivate.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkIncludePrivate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIncludePrivate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIncludePrivate.Location = New System.Drawing.Point(718, 18)
        Me.chkIncludePrivate.Name = "chkIncludePrivate"
        Me.chkIncludePrivate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkIncludePrivate.Size = New System.Drawing.Size(663, 36)
        Me.chkIncludePrivate.TabIndex = 204
        Me.chkIncludePrivate.Text = "Include Private Act! and Outlook Contacts"
        Me.chkIncludePrivate.UseVisualStyleBackColor = False
        '
        'ComboConversionType
        '
        Me.ComboConversionType.Items.AddRange(New Object() {"Process All Contacts", "Process Only Contacts With Calendar", "Process Group", "Process Only Enabled Calendar and Tasks", "Private Calendar Sync", "Integrate Emails Only", "Calendar Mashup", "Process No Contacts or Activities"})
        Me.ComboConversionType.Location = New System.Drawing.Point(21, 39)
        Me.ComboConversionType.Name = "ComboConversionType"
        Me.ComboConversionType.Size = New System.Drawing.Size(681, 40)
        Me.ComboConversionType.TabIndex = 196
        '
        'chkModifyTasks
        '
        Me.chkModifyTasks.Checked = True
        Me.chkModifyTasks.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkModifyTasks.Location = New System.Drawing.Point(832, 509)
        Me.chkModifyTasks.Name = "chkModifyTasks"
        Me.chkModifyTasks.Size = New System.Drawing.Size(302, 39)
        Me.chkModifyTasks.TabIndex = 214
        Me.chkModifyTasks.Text = "Modify Tasks"
        '
        'chkModifyCalendar
        '
        Me.chkModifyCalendar.Checked = True
        Me.chkModifyCalendar.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkModifyCalendar.Location = New System.Drawing.Point(832, 473)
        Me.chkModifyCalendar.Name = "chkModifyCalendar"
        Me.chkModifyCalendar.Size = New System.Drawing.Size(291, 36)
        Me.chkModifyCalendar.TabIndex = 213
        Me.chkModifyCalendar.Text = "Modify Calendar"
        '
        'chkAddCompanyName
        '
        Me.chkAddCompanyName.BackColor = System.Drawing.Color.Transparent
        Me.chkAddCompanyName.Checked = True
        Me.chkAddCompanyName.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAddCompanyName.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAddCompanyName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAddCompanyName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAddCompanyName.Location = New System.Drawing.Point(1362, 545)
        Me.chkAddCompanyName.Name = "chkAddCompanyName"
        Me.chkAddCompanyName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAddCompanyName.Size = New System.Drawing.Size(385, 44)
        Me.chkAddCompanyName.TabIndex = 212
        Me.chkAddCompanyName.Text = "Add Company Name"
        Me.chkAddCompanyName.UseVisualStyleBackColor = False
        '
        'chkAddDateToSubject
        '
        Me.chkAddDateToSubject.BackColor = System.Drawing.Color.Transparent
        Me.chkAddDateToSubject.Checked = True
        Me.chkAddDateToSubject.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAddDateToSubject.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAddDateToSubject.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAddDateToSubject.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAddDateToSubject.Location = New System.Drawing.Point(1362, 473)
        Me.chkAddDateToSubject.Name = "chkAddDateToSubject"
        Me.chkAddDateToSubject.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAddDateToSubject.Size = New System.Drawing.Size(440, 36)
        Me.chkAddDateToSubject.TabIndex = 211
        Me.chkAddDateToSubject.Text = "Add Date (Tasks Excluded)"
        Me.chkAddDateToSubject.UseVisualStyleBackColor = False
        '
        'chkTagMeetings
        '
        Me.chkTagMeetings.Checked = True
        Me.chkTagMeetings.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTagMeetings.Location = New System.Drawing.Point(829, 607)
        Me.chkTagMeetings.Name = "chkTagMeetings"
        Me.chkTagMeetings.Size = New System.Drawing.Size(471, 52)
        Me.chkTagMeetings.TabIndex = 208
        Me.chkTagMeetings.Text = "Tag Meetings/Custom Activities"
        '
        'chkTagCalls
        '
        Me.chkTagCalls.Checked = True
        Me.chkTagCalls.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTagCalls.Location = New System.Drawing.Point(829, 558)
        Me.chkTagCalls.Name = "chkTagCalls"
        Me.chkTagCalls.Size = New System.Drawing.Size(208, 67)
        Me.chkTagCalls.TabIndex = 206
        Me.chkTagCalls.Text = "Tag Calls"
        '
        'chkTagTodos
        '
        Me.chkTagTodos.Checked = True
        Me.chkTagTodos.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTagTodos.Location = New System.Drawing.Point(829, 643)
        Me.chkTagTodos.Name = "chkTagTodos"
        Me.chkTagTodos.Size = New System.Drawing.Size(208, 62)
        Me.chkTagTodos.TabIndex = 204
        Me.chkTagTodos.Text = "Tag Todo's"
        '
        'chkAddPhoneNumberToActivity
        '
        Me.chkAddPhoneNumberToActivity.BackColor = System.Drawing.Color.Transparent
        Me.chkAddPhoneNumberToActivity.Checked = True
        Me.chkAddPhoneNumberToActivity.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAddPhoneNumberToActivity.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAddPhoneNumberToActivity.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAddPhoneNumberToActivity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAddPhoneNumberToActivity.Location = New System.Drawing.Point(1362, 586)
        Me.chkAddPhoneNumberToActivity.Name = "chkAddPhoneNumberToActivity"
        Me.chkAddPhoneNumberToActivity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAddPhoneNumberToActivity.Size = New System.Drawing.Size(323, 39)
        Me.chkAddPhoneNumberToActivity.TabIndex = 203
        Me.chkAddPhoneNumberToActivity.Text = "Add Phone Number"
        Me.chkAddPhoneNumberToActivity.UseVisualStyleBackColor = False
        '
        'chkEnablePrivateActivities
        '
        Me.chkEnablePrivateActivities.BackColor = System.Drawing.Color.Transparent
        Me.chkEnablePrivateActivities.Checked = True
        Me.chkEnablePrivateActivities.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEnablePrivateActivities.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkEnablePrivateActivities.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEnablePrivateActivities.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEnablePrivateActivities.Location = New System.Drawing.Point(796, 168)
        Me.chkEnablePrivateActivities.Name = "chkEnablePrivateActivities"
        Me.chkEnablePrivateActivities.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkEnablePrivateActivities.Size = New System.Drawing.Size(637, 36)
        Me.chkEnablePrivateActivities.TabIndex = 200
        Me.chkEnablePrivateActivities.Text = "Include Private Act! and Outlook Activities"
        Me.chkEnablePrivateActivities.UseVisualStyleBackColor = False
        '
        'chkAddNameToEvent
        '
        Me.chkAddNameToEvent.BackColor = System.Drawing.Color.Transparent
        Me.chkAddNameToEvent.Checked = True
        Me.chkAddNameToEvent.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAddNameToEvent.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAddNameToEvent.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAddNameToEvent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAddNameToEvent.Location = New System.Drawing.Point(1362, 509)
        Me.chkAddNameToEvent.Name = "chkAddNameToEvent"
        Me.chkAddNameToEvent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAddNameToEvent.Size = New System.Drawing.Size(219, 39)
        Me.chkAddNameToEvent.TabIndex = 199
        Me.chkAddNameToEvent.Text = "Add Name"
        Me.chkAddNameToEvent.UseVisualStyleBackColor = False
        '
        'chkConvertAlarms
        '
        Me.chkConvertAlarms.BackColor = System.Drawing.Color.Transparent
        Me.chkConvertAlarms.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkConvertAlarms.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkConvertAlarms.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkConvertAlarms.Location = New System.Drawing.Point(790, 36)
        Me.chkConvertAlarms.Name = "chkConvertAlarms"
        Me.chkConvertAlarms.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkConvertAlarms.Size = New System.Drawing.Size(346, 65)
        Me.chkConvertAlarms.TabIndex = 198
        Me.chkConvertAlarms.Text = "Convert Alarms"
        Me.chkConvertAlarms.UseVisualStyleBackColor = False
        '
        'chkClearRecordBeforeUpdate
        '
        Me.chkClearRecordBeforeUpdate.BackColor = System.Drawing.Color.Transparent
        Me.chkClearRecordBeforeUpdate.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkClearRecordBeforeUpdate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkClearRecordBeforeUpdate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkClearRecordBeforeUpdate.Location = New System.Drawing.Point(52, 80)
        Me.chkClearRecordBeforeUpdate.Name = "chkClearRecordBeforeUpdate"
        Me.chkClearRecordBeforeUpdate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkClearRecordBeforeUpdate.Size = New System.Drawing.Size(572, 41)
        Me.chkClearRecordBeforeUpdate.TabIndex = 123
        Me.chkClearRecordBeforeUpdate.Text = "Clear contact before Update"
        Me.chkClearRecordBeforeUpdate.UseVisualStyleBackColor = False
        '
        'chkIgnoreUpdateDates
        '
        Me.chkIgnoreUpdateDates.BackColor = System.Drawing.Color.Transparent
        Me.chkIgnoreUpdateDates.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkIgnoreUpdateDates.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIgnoreUpdateDates.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIgnoreUpdateDates.Location = New System.Drawing.Point(52, 119)
        Me.chkIgnoreUpdateDates.Name = "chkIgnoreUpdateDates"
        Me.chkIgnoreUpdateDates.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkIgnoreUpdateDates.Size = New System.Drawing.Size(614, 44)
        Me.chkIgnoreUpdateDates.TabIndex = 121
        Me.chkIgnoreUpdateDates.Text = "Force Overwrite"
        Me.chkIgnoreUpdateDates.UseVisualStyleBackColor = False
        '
        'chkAddOwner
        '
        Me.chkAddOwner.BackColor = System.Drawing.Color.Transparent
        Me.chkAddOwner.Checked = True
        Me.chkAddOwner.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAddOwner.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAddOwner.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAddOwner.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAddOwner.Location = New System.Drawing.Point(1362, 623)
        Me.chkAddOwner.Name = "chkAddOwner"
        Me.chkAddOwner.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAddOwner.Size = New System.Drawing.Size(323, 38)
        Me.chkAddOwner.TabIndex = 216
        Me.chkAddOwner.Text = "Add (Owner)"
        Me.chkAddOwner.UseVisualStyleBackColor = False
        '
        'SSTab1
        '
        Me.SSTab1.Controls.Add(Me.TabPage1)
        Me.SSTab1.Controls.Add(Me.TabPage2)
        Me.SSTab1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1.ItemSize = New System.Drawing.Size(42, 18)
        Me.SSTab1.Location = New System.Drawing.Point(10, 119)
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 3
        Me.SSTab1.Size = New System.Drawing.Size(3063, 1263)
        Me.SSTab1.TabIndex = 13
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.TabControl1)
        Me.TabPage1.Controls.Add(Me.ListUsers)
        Me.TabPage1.Location = New System.Drawing.Point(10, 28)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(3043, 1225)
        Me.TabPage1.TabIndex = 5
        Me.TabPage1.Text = "User Settings"
        Me.TabPage1.ToolTipText = "Open Outlook Contacts Folder"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage13)
        Me.TabControl1.Controls.Add(Me.TabPage10)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage20)
        Me.TabControl1.Controls.Add(Me.TabPage16)
        Me.TabControl1.Controls.Add(Me.TabPage17)
        Me.TabControl1.Controls.Add(Me.TabPage27)
        Me.TabControl1.Controls.Add(Me.TabPage9)
        Me.TabControl1.Location = New System.Drawing.Point(536, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(2485, 1152)
        Me.TabControl1.TabIndex = 160
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupProcessingOrder)
        Me.TabPage3.Controls.Add(Me.txtContactsDatabaseName)
        Me.TabPage3.Controls.Add(Me.txtCalendarDatabaseName)
        Me.TabPage3.Controls.Add(Me.txtContactMyRecordID)
        Me.TabPage3.Controls.Add(Me.PictureBox12)
        Me.TabPage3.Controls.Add(Me.Label60)
        Me.TabPage3.Controls.Add(Me.txtTasksStoreName)
        Me.TabPage3.Controls.Add(Me.txtCalendarStoreName)
        Me.TabPage3.Controls.Add(Me.txtContactStoreName)
        Me.TabPage3.Controls.Add(Me.chkEnableDefaulAutodiscover)
        Me.TabPage3.Controls.Add(Me.PictureBox8)
        Me.TabPage3.Controls.Add(Me.PictureBox7)
        Me.TabPage3.Controls.Add(Me.PictureBox6)
        Me.TabPage3.Controls.Add(Me.frameServerOptions)
        Me.TabPage3.Controls.Add(Me.Button18)
        Me.TabPage3.Controls.Add(Me.txtOutlookOwnerName)
        Me.TabPage3.Controls.Add(Me.txtContactFolderSharedInfo)
        Me.TabPage3.Controls.Add(Me.txtA2OID)
        Me.TabPage3.Controls.Add(Me.Label49)
        Me.TabPage3.Controls.Add(Me.Label48)
        Me.TabPage3.Controls.Add(Me.txtContactsStoreID)
        Me.TabPage3.Controls.Add(Me.txtContactsEntryID)
        Me.TabPage3.Controls.Add(Me.Label8)
        Me.TabPage3.Controls.Add(Me.txtContactFolder)
        Me.TabPage3.Controls.Add(Me.lblContactFolder)
        Me.TabPage3.Controls.Add(Me.PictureBox1)
        Me.TabPage3.Controls.Add(Me.txtCurrentUserID)
        Me.TabPage3.Controls.Add(Me.txtTask_Folder_StoreID)
        Me.TabPage3.Controls.Add(Me.txtTask_Folder_EntryID)
        Me.TabPage3.Controls.Add(Me.txtAppointment_StoreID)
        Me.TabPage3.Controls.Add(Me.txtAppointment_EntryID)
        Me.TabPage3.Controls.Add(Me.PictureBox4)
        Me.TabPage3.Controls.Add(Me.PictureBox2)
        Me.TabPage3.Controls.Add(Me.txtTask_Folder)
        Me.TabPage3.Controls.Add(Me.lblTodosFolder)
        Me.TabPage3.Controls.Add(Me.txtAppointments_Folder)
        Me.TabPage3.Controls.Add(Me.lblAppointmentFolder)
        Me.TabPage3.Location = New System.Drawing.Point(10, 49)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(2465, 1093)
        Me.TabPage3.TabIndex = 0
        Me.TabPage3.Text = "Password & Folders"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'GroupProcessingOrder
        '
        Me.GroupProcessingOrder.Controls.Add(Me.txtQueueFrequency)
        Me.GroupProcessingOrder.Controls.Add(Me.Button2)
        Me.GroupProcessingOrder.Controls.Add(Me.Label112)
        Me.GroupProcessingOrder.Controls.Add(Me.Label108)
        Me.GroupProcessingOrder.Controls.Add(Me.txtQueueOrder)
        Me.GroupProcessingOrder.Location = New System.Drawing.Point(26, 592)
        Me.GroupProcessingOrder.Name = "GroupProcessingOrder"
        Me.GroupProcessingOrder.Size = New System.Drawing.Size(2015, 121)
        Me.GroupProcessingOrder.TabIndex = 286
        Me.GroupProcessingOrder.TabStop = False
        Me.GroupProcessingOrder.Text = "Processing Order"
        Me.GroupProcessingOrder.Visible = False
        '
        'txtQueueFrequency
        '
        Me.txtQueueFrequency.Location = New System.Drawing.Point(959, 39)
        Me.txtQueueFrequency.Name = "txtQueueFrequency"
        Me.txtQueueFrequency.ReadOnly = True
        Me.txtQueueFrequency.Size = New System.Drawing.Size(78, 38)
        Me.txtQueueFrequency.TabIndex = 206
        Me.txtQueueFrequency.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Button2
        '
        Me.Button2.ContextMenuStrip = Me.TestRightClickMenu
        Me.Button2.Location = New System.Drawing.Point(1079, 36)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(424, 52)
        Me.Button2.TabIndex = 205
        Me.Button2.Text = "Manage Load Averaging"
        Me.ToolTip1.SetToolTip(Me.Button2, "Right click to make the same as admin login")
        '
        'TestRightClickMenu
        '
        Me.TestRightClickMenu.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.TestRightClickMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MakeUsernamePasswordSameAsAdminToolStripMenuItem})
        Me.TestRightClickMenu.Name = "TestRightClickMenu"
        Me.TestRightClickMenu.Size = New System.Drawing.Size(658, 52)
        '
        'MakeUsernamePasswordSameAsAdminToolStripMenuItem
        '
        Me.MakeUsernamePasswordSameAsAdminToolStripMenuItem.Name = "MakeUsernamePasswordSameAsAdminToolStripMenuItem"
        Me.MakeUsernamePasswordSameAsAdminToolStripMenuItem.Size = New System.Drawing.Size(657, 48)
        Me.MakeUsernamePasswordSameAsAdminToolStripMenuItem.Text = "Make Username/Password same as Admin"
        '
        'Label112
        '
        Me.Label112.AutoSize = True
        Me.Label112.Location = New System.Drawing.Point(307, 49)
        Me.Label112.Name = "Label112"
        Me.Label112.Size = New System.Drawing.Size(604, 32)
        Me.Label112.TabIndex = 2
        Me.Label112.Text = "Frequency: Number of Syncs between Execution"
        '
        'Label108
        '
        Me.Label108.AutoSize = True
        Me.Label108.Location = New System.Drawing.Point(8, 49)
        Me.Label108.Name = "Label108"
        Me.Label108.Size = New System.Drawing.Size(199, 32)
        Me.Label108.TabIndex = 1
        Me.Label108.Text = "Queue Number"
        '
        'txtQueueOrder
        '
        Me.txtQueueOrder.Location = New System.Drawing.Point(218, 39)
        Me.txtQueueOrder.Name = "txtQueueOrder"
        Me.txtQueueOrder.ReadOnly = True
        Me.txtQueueOrder.Size = New System.Drawing.Size(73, 38)
        Me.txtQueueOrder.TabIndex = 0
        Me.txtQueueOrder.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtContactsDatabaseName
        '
        Me.txtContactsDatabaseName.Location = New System.Drawing.Point(1945, 137)
        Me.txtContactsDatabaseName.Name = "txtContactsDatabaseName"
        Me.txtContactsDatabaseName.Size = New System.Drawing.Size(49, 38)
        Me.txtContactsDatabaseName.TabIndex = 285
        Me.txtContactsDatabaseName.Visible = False
        '
        'txtCalendarDatabaseName
        '
        Me.txtCalendarDatabaseName.Location = New System.Drawing.Point(1438, 129)
        Me.txtCalendarDatabaseName.Name = "txtCalendarDatabaseName"
        Me.txtCalendarDatabaseName.Size = New System.Drawing.Size(49, 38)
        Me.txtCalendarDatabaseName.TabIndex = 284
        Me.txtCalendarDatabaseName.Visible = False
        '
        'txtContactMyRecordID
        '
        Me.txtContactMyRecordID.Location = New System.Drawing.Point(2018, 129)
        Me.txtContactMyRecordID.Name = "txtContactMyRecordID"
        Me.txtContactMyRecordID.Size = New System.Drawing.Size(91, 38)
        Me.txtContactMyRecordID.TabIndex = 283
        Me.txtContactMyRecordID.Visible = False
        '
        'PictureBox12
        '
        Me.PictureBox12.Image = CType(resources.GetObject("PictureBox12.Image"), System.Drawing.Image)
        Me.PictureBox12.Location = New System.Drawing.Point(1180, 75)
        Me.PictureBox12.Name = "PictureBox12"
        Me.PictureBox12.Size = New System.Drawing.Size(102, 77)
        Me.PictureBox12.TabIndex = 282
        Me.PictureBox12.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox12, "Retrieve Defaults for Contacts, Calendar and Tasks")
        Me.PictureBox12.Visible = False
        '
        'Label60
        '
        Me.Label60.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label60.Location = New System.Drawing.Point(525, 8)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(338, 31)
        Me.Label60.TabIndex = 281
        Me.Label60.Text = "Store Name"
        '
        'txtTasksStoreName
        '
        Me.txtTasksStoreName.Location = New System.Drawing.Point(525, 147)
        Me.txtTasksStoreName.Name = "txtTasksStoreName"
        Me.txtTasksStoreName.ReadOnly = True
        Me.txtTasksStoreName.Size = New System.Drawing.Size(466, 38)
        Me.txtTasksStoreName.TabIndex = 280
        Me.ToolTip1.SetToolTip(Me.txtTasksStoreName, "Tasks Folder Store Name")
        '
        'txtCalendarStoreName
        '
        Me.txtCalendarStoreName.Location = New System.Drawing.Point(525, 98)
        Me.txtCalendarStoreName.Name = "txtCalendarStoreName"
        Me.txtCalendarStoreName.ReadOnly = True
        Me.txtCalendarStoreName.Size = New System.Drawing.Size(466, 38)
        Me.txtCalendarStoreName.TabIndex = 279
        Me.ToolTip1.SetToolTip(Me.txtCalendarStoreName, "Calendar Folder Store Name")
        '
        'txtContactStoreName
        '
        Me.txtContactStoreName.Location = New System.Drawing.Point(525, 44)
        Me.txtContactStoreName.Name = "txtContactStoreName"
        Me.txtContactStoreName.ReadOnly = True
        Me.txtContactStoreName.Size = New System.Drawing.Size(466, 38)
        Me.txtContactStoreName.TabIndex = 278
        Me.ToolTip1.SetToolTip(Me.txtContactStoreName, "Contacts Folder Store Name")
        '
        'chkEnableDefaulAutodiscover
        '
        Me.chkEnableDefaulAutodiscover.AutoSize = True
        Me.chkEnableDefaulAutodiscover.Location = New System.Drawing.Point(1378, 34)
        Me.chkEnableDefaulAutodiscover.Name = "chkEnableDefaulAutodiscover"
        Me.chkEnableDefaulAutodiscover.Size = New System.Drawing.Size(480, 36)
        Me.chkEnableDefaulAutodiscover.TabIndex = 273
        Me.chkEnableDefaulAutodiscover.Text = "Enable Default Folder Autodiscover"
        Me.chkEnableDefaulAutodiscover.UseVisualStyleBackColor = True
        '
        'PictureBox8
        '
        Me.PictureBox8.Image = My.Resources.Resources.CancelFolder2_16x16
        Me.PictureBox8.Location = New System.Drawing.Point(1105, 137)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(60, 46)
        Me.PictureBox8.TabIndex = 277
        Me.PictureBox8.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox8, "Clear Tasks Folder Selection")
        '
        'PictureBox7
        '
        Me.PictureBox7.Image = My.Resources.Resources.CancelFolder2_16x16
        Me.PictureBox7.Location = New System.Drawing.Point(1105, 96)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(60, 46)
        Me.PictureBox7.TabIndex = 276
        Me.PictureBox7.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox7, "Clear Calendar Folder Selection")
        '
        'PictureBox6
        '
        Me.PictureBox6.Image = My.Resources.Resources.CancelFolder2_16x16
        Me.PictureBox6.Location = New System.Drawing.Point(1105, 49)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(60, 44)
        Me.PictureBox6.TabIndex = 275
        Me.PictureBox6.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox6, "Clear Contacts Folder Selection")
        '
        'frameServerOptions
        '
        Me.frameServerOptions.Controls.Add(Me.frameOutlookProfile)
        Me.frameServerOptions.Controls.Add(Me.frameExchange)
        Me.frameServerOptions.Controls.Add(Me.lblOutlookClientOrExchangeInfo)
        Me.frameServerOptions.Controls.Add(Me.ComboOutlookOrExchange)
        Me.frameServerOptions.Controls.Add(Me.lblACTLoginDetails)
        Me.frameServerOptions.Controls.Add(Me.txtACTUserPassword)
        Me.frameServerOptions.Controls.Add(Me.lblACTPassword)
        Me.frameServerOptions.Controls.Add(Me.TestLogin)
        Me.frameServerOptions.Controls.Add(Me.txtUsernameLogin)
        Me.frameServerOptions.Controls.Add(Me.LblUsername)
        Me.frameServerOptions.Location = New System.Drawing.Point(23, 212)
        Me.frameServerOptions.Name = "frameServerOptions"
        Me.frameServerOptions.Size = New System.Drawing.Size(2018, 364)
        Me.frameServerOptions.TabIndex = 274
        Me.frameServerOptions.TabStop = False
        Me.frameServerOptions.Text = "Login Details"
        Me.frameServerOptions.Visible = False
        '
        'frameOutlookProfile
        '
        Me.frameOutlookProfile.Controls.Add(Me.txtOutlookProfile)
        Me.frameOutlookProfile.Controls.Add(Me.Button17)
        Me.frameOutlookProfile.Controls.Add(Me.Label23)
        Me.frameOutlookProfile.Controls.Add(Me.Label37)
        Me.frameOutlookProfile.Controls.Add(Me.txtUserProfilePassword)
        Me.frameOutlookProfile.Location = New System.Drawing.Point(16, 93)
        Me.frameOutlookProfile.Name = "frameOutlookProfile"
        Me.frameOutlookProfile.Size = New System.Drawing.Size(1864, 96)
        Me.frameOutlookProfile.TabIndex = 272
        Me.frameOutlookProfile.TabStop = False
        '
        'txtOutlookProfile
        '
        Me.txtOutlookProfile.Location = New System.Drawing.Point(161, 31)
        Me.txtOutlookProfile.Name = "txtOutlookProfile"
        Me.txtOutlookProfile.Size = New System.Drawing.Size(424, 38)
        Me.txtOutlookProfile.TabIndex = 265
        '
        'Button17
        '
        Me.Button17.Location = New System.Drawing.Point(1682, 31)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(167, 49)
        Me.Button17.TabIndex = 251
        Me.Button17.Text = "Test Login"
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(10, 39)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(136, 36)
        Me.Label23.TabIndex = 250
        Me.Label23.Text = "Profile"
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(647, 39)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(156, 36)
        Me.Label37.TabIndex = 247
        Me.Label37.Text = "Password"
        '
        'txtUserProfilePassword
        '
        Me.txtUserProfilePassword.Location = New System.Drawing.Point(806, 34)
        Me.txtUserProfilePassword.Name = "txtUserProfilePassword"
        Me.txtUserProfilePassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtUserProfilePassword.Size = New System.Drawing.Size(333, 38)
        Me.txtUserProfilePassword.TabIndex = 264
        '
        'frameExchange
        '
        Me.frameExchange.Controls.Add(Me.lblExchangePassword)
        Me.frameExchange.Controls.Add(Me.txtExchangePassword)
        Me.frameExchange.Controls.Add(Me.lblExchangeMailboxName)
        Me.frameExchange.Controls.Add(Me.txtExchangeMailbox)
        Me.frameExchange.Controls.Add(Me.lblServerName)
        Me.frameExchange.Controls.Add(Me.txtExchangeServerName)
        Me.frameExchange.Controls.Add(Me.btnTestExchangeLogin)
        Me.frameExchange.Location = New System.Drawing.Point(13, 96)
        Me.frameExchange.Name = "frameExchange"
        Me.frameExchange.Size = New System.Drawing.Size(1950, 93)
        Me.frameExchange.TabIndex = 273
        Me.frameExchange.TabStop = False
        '
        'lblExchangePassword
        '
        Me.lblExchangePassword.Location = New System.Drawing.Point(1394, 41)
        Me.lblExchangePassword.Name = "lblExchangePassword"
        Me.lblExchangePassword.Size = New System.Drawing.Size(109, 34)
        Me.lblExchangePassword.TabIndex = 271
        Me.lblExchangePassword.Text = "Pswrd"
        '
        'txtExchangePassword
        '
        Me.txtExchangePassword.Location = New System.Drawing.Point(1508, 34)
        Me.txtExchangePassword.Name = "txtExchangePassword"
        Me.txtExchangePassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtExchangePassword.Size = New System.Drawing.Size(224, 38)
        Me.txtExchangePassword.TabIndex = 272
        '
        'lblExchangeMailboxName
        '
        Me.lblExchangeMailboxName.Location = New System.Drawing.Point(16, 39)
        Me.lblExchangeMailboxName.Name = "lblExchangeMailboxName"
        Me.lblExchangeMailboxName.Size = New System.Drawing.Size(228, 36)
        Me.lblExchangeMailboxName.TabIndex = 270
        Me.lblExchangeMailboxName.Text = "SMTP Address"
        '
        'txtExchangeMailbox
        '
        Me.txtExchangeMailbox.Location = New System.Drawing.Point(268, 34)
        Me.txtExchangeMailbox.Name = "txtExchangeMailbox"
        Me.txtExchangeMailbox.Size = New System.Drawing.Size(470, 38)
        Me.txtExchangeMailbox.TabIndex = 268
        '
        'lblServerName
        '
        Me.lblServerName.Location = New System.Drawing.Point(746, 36)
        Me.lblServerName.Name = "lblServerName"
        Me.lblServerName.Size = New System.Drawing.Size(172, 44)
        Me.lblServerName.TabIndex = 266
        Me.lblServerName.Text = "User"
        '
        'txtExchangeServerName
        '
        Me.txtExchangeServerName.Location = New System.Drawing.Point(933, 31)
        Me.txtExchangeServerName.Name = "txtExchangeServerName"
        Me.txtExchangeServerName.Size = New System.Drawing.Size(445, 38)
        Me.txtExchangeServerName.TabIndex = 269
        '
        'btnTestExchangeLogin
        '
        Me.btnTestExchangeLogin.Location = New System.Drawing.Point(1747, 34)
    End Sub

End Class
