' Main application form holding the Boolean flags that other code reads and sets, plus the
' controls it declares with WithEvents. The constructor registers a default instance of the form,
' raises the global first-time flag and builds the controls. It then suspends layout on four tab
' pages until Load. Dispose reports a status through the status handler before releasing the
' designer's components and the base form.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Imports Microsoft.Win32
Imports System.Management
Imports System.ServiceProcess

Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' All these flags start False. The three Public ones and bolRestart can be set from outside
    ''' the form, and this code never changes them.
    ''' </summary>
    Public bolUserSettingsChanged As Boolean = False
    Public bolUserSettingSyncChanged As Boolean = False
	Public bolUserSettingBodyTextChanged As Boolean = False
    Public bolRestart As Boolean = False
    Private bolAccessingDatabaseSettings As Boolean = False
    Private bolAccessingUsersDatabase As Boolean = False
    Private bolQueryChanged As Boolean = False
    Private Current_List_Categories As ListViewItem

#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
        ' The default instance is assigned only once. Later constructions leave the existing one
        ' in place.
        If m_vb6FormDefInstance Is Nothing Then
            ' When m_InitializingDefInstance is set, whatever instance is being built becomes the
            ' default, with no startup-form check.
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                ' Assembly.EntryPoint is Nothing when there is no managed entry point. Reading
                ' DeclaringType would then throw, and the empty Catch lets construction go on
                ' without a default instance.
                Try
                    'For the start-up form, the first instance created is the default instance.
                    If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                        m_vb6FormDefInstance = Me
                    End If
                Catch
                End Try
            End If
        End If
        ' This flag is set on every construction, before InitializeComponent runs, so any code
        ' reached during control creation already sees it as True.
        GlobalVariables.bolFirstTimeUp = True
		'This call is required by the Windows Form Designer.
		Menu = MainMenu1
		InitializeComponent()
        ' The Email tab's inner tab control, the activities list, the notes box and the activities'
        ' custom fields box are anchored to their pages: their layout waits for the Load, after the
        ' form's scaling, so that the page's resize is not applied before the scale.
        TabPage27.SuspendLayout()
        TabPage5.SuspendLayout()
        TabPage9.SuspendLayout()
        TabPage20.SuspendLayout()
	End Sub
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		' The status handler runs on every Dispose call, including the finalizer path where
		' Disposing is False. It runs before anything is released.
		Call PCRM_Status_Handling_Module("Disposing 1", True, 0)
		' Managed components are released only on an explicit Dispose. During finalization they
		' may already have been collected, so they are left alone.
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		' The base form is disposed last, after the component list, so its handle and child
		' controls outlive the components' cleanup.
		MyBase.Dispose(Disposing)
	End Sub
    ''' <summary>
    ''' WithEvents fields let Handles clauses bind event handlers to these controls. Assigning a new
    ''' control to a field moves those handlers to the new object.
    ''' </summary>
    Public WithEvents SSTab1 As System.Windows.Forms.TabControl
	
    Public WithEvents BrowseForDatabase As System.Windows.Forms.Button
    Public WithEvents txtDatabase As System.Windows.Forms.TextBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents mnuExit As System.Windows.Forms.MenuItem
    Public WithEvents mnuFile As System.Windows.Forms.MenuItem
    Public WithEvents mnuTools As System.Windows.Forms.MenuItem
    Public WithEvents mnuHelpTopics As System.Windows.Forms.MenuItem
    Public WithEvents mnuOnlineHelp As System.Windows.Forms.MenuItem
    Public WithEvents mnuSeparator As System.Windows.Forms.MenuItem
    Public WithEvents mnuAboutACT2OPro As System.Windows.Forms.MenuItem
    Public WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Public WithEvents popupClearOutlookEntry As System.Windows.Forms.MenuItem
    Public WithEvents popupfieldoptions As System.Windows.Forms.MenuItem
    Public WithEvents Addoutlookuserdefinedfield As System.Windows.Forms.MenuItem
    Public WithEvents RemoveOutlookUserDefineField As System.Windows.Forms.MenuItem
    Public WithEvents RetrieveUserProperties As System.Windows.Forms.MenuItem
    Public WithEvents popupOutlookUserFields As System.Windows.Forms.MenuItem
    Public WithEvents mnuPurchase As System.Windows.Forms.MenuItem
    Public WithEvents mnuRegistration As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' From here most fields are Friend rather than Public. Because the class itself is Friend,
    ''' both kinds are reachable only inside this assembly.
    ''' </summary>
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents ViewButton As System.Windows.Forms.Button
    Friend WithEvents CommandsImages As System.Windows.Forms.ImageList
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents ListUsers As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents txtAppointments_Folder As System.Windows.Forms.TextBox
    Public WithEvents lblAppointmentFolder As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents ListFieldsToConvert As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ListNewOutlookFields As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Public WithEvents AddProperty As System.Windows.Forms.Button
    Public WithEvents RemoveProperty As System.Windows.Forms.Button
    Public WithEvents RetrieveProperty As System.Windows.Forms.Button
    Public WithEvents ResetFieldList As System.Windows.Forms.Button
    Public WithEvents AddOutlookField As System.Windows.Forms.Button
    Public WithEvents UnsetACTFieldMatch As System.Windows.Forms.Button
    ''' <summary>
    ''' This checkbox is declared like the other controls and gets no state from this code.
    ''' </summary>
    Public WithEvents chkClearRecordBeforeUpdate As System.Windows.Forms.CheckBox
#End Region 

End Class
