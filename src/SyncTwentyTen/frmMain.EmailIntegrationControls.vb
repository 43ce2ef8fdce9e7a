' Declares, as one part of the main form class, the controls for the email integration settings:
' tab pages, labels, text boxes, combo boxes, check boxes, buttons, a list view and menu items.
' Every field is declared WithEvents, so other parts of the class can attach handlers with Handles
' clauses. Those handlers are connected or disconnected each time a field is assigned, and a field
' raises nothing while it still holds Nothing. The Inherits clause must name the same base class
' as any other part of frmMain that states one, since all parts make up a single class.
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents Button37 As System.Windows.Forms.Button
    ''' <summary>
    ''' A ListView shows a ColumnHeader such as the one below only after the header is added to its
    ''' Columns collection and its View is set to Details.
    ''' </summary>
    Friend WithEvents ListBouncedEmailsExceptions As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
    Friend WithEvents TabPage36 As System.Windows.Forms.TabPage
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chkDetectBouncedEmails As System.Windows.Forms.CheckBox
    Friend WithEvents lblBouncedEmailUserSetting As System.Windows.Forms.Label

    Friend WithEvents TabPage38 As System.Windows.Forms.TabPage
    Friend WithEvents Label128 As System.Windows.Forms.Label
    Friend WithEvents ComboEmailPrivateAction As System.Windows.Forms.ComboBox
    Friend WithEvents Label129 As System.Windows.Forms.Label
    Friend WithEvents ComboEmailTagAction As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' This is the only field here declared Public rather than Friend, so code outside the assembly
    ''' can reach it. Assigning another label to it from outside would move any Handles bindings on
    ''' the form to that label.
    ''' </summary>
    Public WithEvents Label130 As System.Windows.Forms.Label
    Friend WithEvents txtEmailPrivacyTag As System.Windows.Forms.TextBox
    Friend WithEvents ComboEmailPublicPrivacy As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtEmailExcludeFromIntegration As System.Windows.Forms.TextBox
    ''' <summary>
    ''' These MenuItem fields belong to the MainMenu and ContextMenu API, not to ToolStripMenuItem.
    ''' Handlers therefore bind to the MenuItem Click event.
    ''' </summary>
    Friend WithEvents MenuItem127 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem132 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem150 As System.Windows.Forms.MenuItem
    Friend WithEvents chkCalendarCreateContactIfNotFound As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' A TabControl displays a TabPage only after that page is added to its TabPages collection.
    ''' </summary>
    Friend WithEvents TabControl7 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage39 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage40 As System.Windows.Forms.TabPage
    Friend WithEvents Label125 As System.Windows.Forms.Label
    Friend WithEvents ComboEmailMatchingStrategy As System.Windows.Forms.ComboBox
    Friend WithEvents lblEmailMatchEnd As System.Windows.Forms.Label
    Friend WithEvents txtEmailFieldEndString As System.Windows.Forms.TextBox
    Friend WithEvents lblEmailMatchBegin As System.Windows.Forms.Label
    Friend WithEvents txtEmailFieldBeginString As System.Windows.Forms.TextBox
    Friend WithEvents Label119 As System.Windows.Forms.Label
    Friend WithEvents txtBounceFieldID As System.Windows.Forms.TextBox
    Friend WithEvents lblBouncedFieldValue As System.Windows.Forms.Label
    Friend WithEvents lblBouncedContactFieldToSet As System.Windows.Forms.Label
    Friend WithEvents txtBounceFieldValue As System.Windows.Forms.TextBox
    Friend WithEvents ComboBounceFieldToSet As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBouncedWhatToDoWhenBounce As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox18 As System.Windows.Forms.TextBox
    Friend WithEvents Button38 As System.Windows.Forms.Button
    Friend WithEvents MenuItem74 As System.Windows.Forms.MenuItem
    Friend WithEvents chkTasksCreateNewContactIfUnmatched As System.Windows.Forms.CheckBox
    Friend WithEvents MenuItem69 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem75 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem89 As System.Windows.Forms.MenuItem
    Friend WithEvents chkContactBodyTextIncludePrivateHistories As System.Windows.Forms.CheckBox
    Friend WithEvents chkActivitiesBodyTextIncludePrivateHistories As System.Windows.Forms.CheckBox
    Friend WithEvents MenuItem151 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem152 As System.Windows.Forms.MenuItem
    Friend WithEvents chkAddFullStopBetweenUsernameLetters As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents MenuItem153 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem154 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem18 As System.Windows.Forms.MenuItem
End Class
