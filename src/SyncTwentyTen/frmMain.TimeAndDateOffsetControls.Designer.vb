Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents ComboformOpportunityStartOption As System.Windows.Forms.ComboBox
    Friend WithEvents txtformOpportunityStartDateOffset As System.Windows.Forms.TextBox
    Friend WithEvents txtformOpportunityEndDateOffset As System.Windows.Forms.TextBox
    Friend WithEvents Label174 As System.Windows.Forms.Label
    Friend WithEvents Label173 As System.Windows.Forms.Label
    Friend WithEvents Label172 As System.Windows.Forms.Label
    Friend WithEvents lblFormActivityNewOffset As System.Windows.Forms.Label
    Friend WithEvents lblFormActivityUpdateOffset As System.Windows.Forms.Label
    Friend WithEvents lblParseEmailOppNewOffset As System.Windows.Forms.Label
    Friend WithEvents MenuItem227 As System.Windows.Forms.MenuItem
    Friend WithEvents txtTimezoneOffsetAct As System.Windows.Forms.TextBox
    Friend WithEvents Label150 As System.Windows.Forms.Label
    Friend WithEvents chkTimezoneOffsetEnable As System.Windows.Forms.CheckBox
    Friend WithEvents Label149 As System.Windows.Forms.Label
    Friend WithEvents MenuItem228 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem229 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem230 As System.Windows.Forms.MenuItem
    Friend WithEvents chkInboxUseRecipients As System.Windows.Forms.CheckBox
    Friend WithEvents grpEmailAutoCreateContactOption As System.Windows.Forms.GroupBox
    Friend WithEvents Label151 As System.Windows.Forms.Label
    Friend WithEvents chkEmailAddContactIfNoMatch As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox28 As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem231 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem232 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem233 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem234 As System.Windows.Forms.MenuItem
    Friend WithEvents txtEmailManagerName As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem191 As System.Windows.Forms.MenuItem
    Friend WithEvents EndOfLinechr10ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents txtFileSaveAsBuild As System.Windows.Forms.TextBox
End Class
