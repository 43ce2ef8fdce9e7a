' Partial Windows Forms class that declares the window's controls (labels, a one-column list view,
' a three-page tab control and a set of buttons), creates them through InitializeComponent in its
' constructor, and releases its component container on disposal. Declaring the fields WithEvents
' lets handlers elsewhere in the partial class attach to control events with Handles clauses.
Partial Public Class frmOutlookClean
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds non-control components owned by the form; it can stay Nothing when none are added,
    ''' which is why Dispose tests it first.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ListUsers As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents CleanAllItems As System.Windows.Forms.Button
    Friend WithEvents btnCalendarClean As System.Windows.Forms.Button
    Friend WithEvents CloseForm As System.Windows.Forms.Button
    Friend WithEvents btnCalendarRemoveDuplicate As System.Windows.Forms.Button
    Friend WithEvents btnContactsClearBillingAndIndexes As System.Windows.Forms.Button
    Friend WithEvents btnContactsResetOutlookModTimes As System.Windows.Forms.Button
    Friend WithEvents btnCalendarBillingAndIndexes As System.Windows.Forms.Button
    Friend WithEvents btnCalendarResetOutlookModTimes As System.Windows.Forms.Button
    Friend WithEvents btnTasksBillingAndIndex As System.Windows.Forms.Button
    Friend WithEvents btnTasksResetOutlookModTimes As System.Windows.Forms.Button
    Friend WithEvents btnCalendarRemoveSubjectLineTags As System.Windows.Forms.Button
    Friend WithEvents btnTasksRemoveSubjectTags As System.Windows.Forms.Button
    Friend WithEvents btnTasksRemoveDuplicates As System.Windows.Forms.Button
    Friend WithEvents btnTasksClean As System.Windows.Forms.Button
    Friend WithEvents btnViewStatus As System.Windows.Forms.Button
	''' <summary>
	''' Form-level fields keep their values between event calls, unlike locals inside handlers.
	''' </summary>
	Private sortcolumn As Integer
	Private bolChecked As Boolean

	''' <summary>
	''' InitializeComponent must run first, because every WithEvents control field is Nothing until
	''' it does.
	''' </summary>
	Sub New()
		InitializeComponent()
	End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose call; on the finalizer path
        ' (disposing False) they may already be finalized.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs in both cases so the form's own window handle and child controls are
        ' released.
        MyBase.Dispose(disposing)
    End Sub
End Class
