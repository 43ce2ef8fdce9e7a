Partial Class frmOutlookClean
    Inherits System.Windows.Forms.Form

    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkEnableRemoveDateFilter As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents dCreateDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents ResetCalTags As System.Windows.Forms.Button
    Friend WithEvents btnResetTasksTags As System.Windows.Forms.Button
    Friend WithEvents btnResetTagsContacts As System.Windows.Forms.Button
    Friend WithEvents chkDeleteOnlySyncContacts As System.Windows.Forms.CheckBox
    Friend WithEvents chkOnlySynchedCalendar As System.Windows.Forms.CheckBox
    Friend WithEvents chkOnlySynchedTasks As System.Windows.Forms.CheckBox
    Friend WithEvents btnResetBackgroundFlag As System.Windows.Forms.Button
    Friend WithEvents btnRemoveContactGeneratedText As System.Windows.Forms.Button
    Friend WithEvents btnRemoveCalendarGeneratedText As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents btnResetContactIndex As System.Windows.Forms.Button
    Friend WithEvents btnResetCalIndex As System.Windows.Forms.Button
    Friend WithEvents btnResetTasksIndexes As System.Windows.Forms.Button
    Friend WithEvents btnResettasksindex As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents btnRandomizeCalEntryiDS As System.Windows.Forms.Button
    Friend WithEvents btnTickleCalFolder As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
End Class
