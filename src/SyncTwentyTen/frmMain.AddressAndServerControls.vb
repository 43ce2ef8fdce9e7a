' Declares designer-managed control fields for part of the frmMain form. These cover address city
' and country pickers with matching text boxes, Exchange server and mailbox and Outlook profile
' inputs, and contact, calendar and task sync options. It also declares menu items, a tab page, a
' button and a date picker. Nothing here creates the controls, so each field is Nothing until
' assigned, and any handler that touches one before then gets a NullReferenceException.
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports System.ServiceProcess
Imports Microsoft.Win32
Imports System.Management
Imports System.Drawing
Imports System.Data.OleDb

Partial Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Every field here is WithEvents, so assigning a different control to one moves any
    ''' Handles-clause handlers from the old instance to the new one; replacing a control at runtime
    ''' keeps its events wired.
    ''' </summary>
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents ComboOtherCity As System.Windows.Forms.ComboBox
    Friend WithEvents txtOtherAddressCity As System.Windows.Forms.TextBox
    Friend WithEvents Label78 As System.Windows.Forms.Label
    Friend WithEvents ComboHomeAddressCountry As System.Windows.Forms.ComboBox
    Friend WithEvents txtHomeAddressCountry As System.Windows.Forms.TextBox
    Friend WithEvents txtBusinessAddressCountry As System.Windows.Forms.TextBox
    Friend WithEvents Label77 As System.Windows.Forms.Label
    Friend WithEvents ComboBusinessAddressCountry As System.Windows.Forms.ComboBox
    Friend WithEvents Label80 As System.Windows.Forms.Label
    Friend WithEvents ComboOtherAddressCountry As System.Windows.Forms.ComboBox
    Friend WithEvents TxtOtherAddressCountry As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem48 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem33 As System.Windows.Forms.MenuItem
    Friend WithEvents txtSettingsPassword As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem57 As System.Windows.Forms.MenuItem
    Friend WithEvents txtUserProfilePassword As System.Windows.Forms.TextBox
    ''' <summary>
    ''' These two use the short Label and TextBox type names, which resolve only through the Imports
    ''' of System.Windows.Forms above; removing that Imports breaks them while the fully qualified
    ''' declarations still compile.
    ''' </summary>
    Friend WithEvents lblExchangeMailboxName As Label
    Friend WithEvents txtExchangeMailbox As TextBox
    Friend WithEvents lblServerName As Label
    Friend WithEvents txtExchangeServerName As System.Windows.Forms.TextBox
    Friend WithEvents ComboOutlookOrExchange As System.Windows.Forms.ComboBox
    Friend WithEvents frameExchange As System.Windows.Forms.GroupBox
    Friend WithEvents frameOutlookProfile As System.Windows.Forms.GroupBox
    Friend WithEvents frameServerOptions As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ComboContactDominantDB As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents ComboCalendarDominantDB As System.Windows.Forms.ComboBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents ComboTasksDominantDB As System.Windows.Forms.ComboBox
    Friend WithEvents chkContactsUpdateACTToOutlook As System.Windows.Forms.CheckBox
    Friend WithEvents chkCalendarUpdateOutlookFromACT As System.Windows.Forms.CheckBox
    Friend WithEvents chkTasksUpdateOutlookFromACT As System.Windows.Forms.CheckBox
    Friend WithEvents MenuItem126 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem128 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Label28 is Public, unlike the Friend fields around it, so code outside this assembly can
    ''' reach it; narrowing it to Friend could break such callers.
    ''' </summary>
    Public WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents ComboOutlookPrivateFlagField As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage18 As System.Windows.Forms.TabPage
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label29 As System.Windows.Forms.Label
    ''' <summary>
    ''' DateTimePicker.Value is a DateTime structure, so reading it never yields Nothing; code that
    ''' needs an unset date has to test the Checked state when ShowCheckBox is on.
    ''' </summary>
    Friend WithEvents d_Intelligent_Calendar_Update_Date As System.Windows.Forms.DateTimePicker
    Friend WithEvents MenuItem129 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem130 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem131 As System.Windows.Forms.MenuItem
#End Region
End Class
